Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_facturarPreliquidacion

    '''<summary>
    '''Control tr_fechaFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_fechaFactura As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control lbl_fechaFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaFactura As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_fechaFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fechaFactura As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control tr_montoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_montoFactura As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control lbl_montoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_montoFactura As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_montoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_montoFactura As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_montoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_montoFactura As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control ftb_montoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_montoFactura As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control tr_codigoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_codigoFactura As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control lbl_codigoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_codigoFactura As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_codigoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_codigoFactura As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_codigoFactura.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_codigoFactura As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
