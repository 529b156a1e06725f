Option Strict On
Option Explicit On


Namespace samm_controles
Partial Public Class controles_general_popup

    '''<summary>
    '''Campo hdd_estadoPop.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdd_estadoPop As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control divModal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents divModal As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control tbl_popup.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_popup As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control tr_barratitulo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_barratitulo As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control bti_cerrar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_cerrar As Global.controles.BotonImagen

    '''<summary>
    '''Control image.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents image As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control lbl_tituloPopup.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloPopup As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control pnl_control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_control As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control hdd_tbl_posX.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdd_tbl_posX As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control hdd_tbl_posY.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdd_tbl_posY As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control hdd_tbl_visible.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdd_tbl_visible As Global.System.Web.UI.WebControls.HiddenField
End Class
End Namespace
