Namespace samm_componentes
Partial Public Class controles_ort_inc_tiempos

    '''<summary>
    '''Control pop_tiempos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pop_tiempos As Global.website.samm_controles.controles_general_popup

    '''<summary>
    '''Control tblTiempos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tblTiempos As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control lbl_agregarActividad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_agregarActividad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control Ort_actividades2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Ort_actividades2 As Global.website.samm_componentes.controles_ort_ort_actividades

    '''<summary>
    '''Control chb_agregarTiempo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_agregarTiempo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control txt_masTiempo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_masTiempo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_masTiempo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_masTiempo As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control bti_agregarActividad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_agregarActividad As Global.controles.BotonImagen

    '''<summary>
    '''Control grvTiempos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grvTiempos As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control imbGuardarTiempos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardarTiempos As Global.controles.BotonImagen

    '''<summary>
    '''Control lblMensajeTiempos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lblMensajeTiempos As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
