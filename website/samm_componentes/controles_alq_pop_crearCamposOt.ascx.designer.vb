Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_alq_pop_crearCamposOt

    '''<summary>
    '''Control lbl_id_tipoServicio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_tipoServicio As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tipoServicio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tipoServicio As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_id_usuario_coordinador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_usuario_coordinador As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_usuario_coordinador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_usuario_coordinador As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_id_departamentoSolicitud.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_departamentoSolicitud As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_departamentoSolicitud.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_departamentoSolicitud As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_fechaSugerida_fh.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaSugerida_fh As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fechaSugerida_fh_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaSugerida_fh_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fechaSugerida_fh_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaSugerida_fh_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_fechaSugerida_fh.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fechaSugerida_fh As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_motivoServicio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_motivoServicio As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_motivoServicio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_motivoServicio As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_mensaje_vacio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje_vacio As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
