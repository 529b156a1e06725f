Option Strict On
Option Explicit On


Namespace samm_web
Partial Public Class forms_doc_cambioEstadoMasivoDocumentos

    '''<summary>
    '''Control lbl_tituloPagina.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control tabs.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tabs As Global.website.samm_controles.controles_generales_tabs

    '''<summary>
    '''Control mvw_modulos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mvw_modulos As Global.System.Web.UI.WebControls.MultiView

    '''<summary>
    '''Control svw_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_bus As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''Control buscarDocumentos1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents buscarDocumentos1 As Global.website.samm_componentes.controles_doc_buscarDocumentos

    '''<summary>
    '''Control svw_cer.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_cer As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''Control cambiarestadoDocumentos1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cambiarestadoDocumentos1 As Global.website.samm_componentes.controles_doc_cambiarEstadoDocumentos

    '''<summary>
    '''Control pop_temparios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pop_temparios As Global.website.samm_controles.controles_general_popup
End Class
End Namespace
