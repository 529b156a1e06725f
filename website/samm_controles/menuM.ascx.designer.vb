Namespace samm_controles
Partial Public Class controles_samm7_menuM

    '''<summary>
    '''Control div_menu.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents div_menu As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control upl_recordatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents upl_recordatorio As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''Control bti_recordatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_recordatorio As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control bti_sinrecordatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_sinrecordatorio As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control panelNotificaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents panelNotificaciones As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control tbl_final.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_final As Global.System.Web.UI.WebControls.Table

    '''<summary>
    '''Control bti_recordatorioAct.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_recordatorioAct As Global.controles.BotonImagen

    '''<summary>
    '''Control tcll_celda.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tcll_celda As Global.System.Web.UI.WebControls.TableCell

    '''<summary>
    '''Control lbl_recordatorioVencido.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recordatorioVencido As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_cantidadRecorVencido.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorVencido As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_recordatorioTotales.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recordatorioTotales As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_cantidadRecorTotales.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorTotales As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_recordatorioSinR.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recordatorioSinR As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_cantidadRecorSinR.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorSinR As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_recordatorioConR.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recordatorioConR As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_cantidadRecorConR.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorConR As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
