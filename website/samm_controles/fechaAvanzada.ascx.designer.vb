Option Strict On
Option Explicit On


Namespace samm_controles
    Partial Public Class controles_general_fechaAvanzada

        '''<summary>
        '''Control dv_fecha.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents dv_fecha As Global.System.Web.UI.HtmlControls.HtmlGenericControl

        '''<summary>
        '''Control txt_fecha.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_fecha As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control txt_hora.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_hora As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rgv_fecha.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rgv_fecha As Global.System.Web.UI.WebControls.RangeValidator

        '''<summary>
        '''Control rfv_hora.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_hora As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control mev_hora.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents mev_hora As Global.AjaxControlToolkit.MaskedEditValidator

        '''<summary>
        '''Control mee_hora.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents mee_hora As Global.AjaxControlToolkit.MaskedEditExtender

        '''<summary>
        '''Control cal_fecha.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents cal_fecha As Global.AjaxControlToolkit.CalendarExtender

        '''<summary>
        '''Control rfv_fecha.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_fecha As Global.System.Web.UI.WebControls.RequiredFieldValidator
    End Class
End Namespace
