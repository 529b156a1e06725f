Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_paginaInicio_inc_grafica

    '''<summary>
    '''Control tr_canvas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_canvas As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control cnv_home.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cnv_home As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control td_detalle.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_detalle As Global.System.Web.UI.HtmlControls.HtmlTableCell
End Class
End Namespace
