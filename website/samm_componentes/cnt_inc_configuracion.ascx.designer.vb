Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cnt_inc_configuracion
    
    '''<summary>
    '''lbl_id_subtipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_subtipoDocumento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_subtipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_id_estadoTipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_estadoTipoDocumento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_estadoTipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_estadoTipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Tr1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Tr1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''lbl_id_tipoServicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_tipoServicio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_tipoServicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tipoServicio As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_id_usuario_coordinador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_usuario_coordinador As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_usuario_coordinador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_usuario_coordinador As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_id_departamentoSolicitud control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_departamentoSolicitud As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_departamentoSolicitud control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_departamentoSolicitud As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_subtipoDocumentoSolicitud control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_subtipoDocumentoSolicitud As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_subtipoDocumentoSolicitud control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_subtipoDocumentoSolicitud As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''bti_aceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
    
    '''<summary>
    '''vls control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vls As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''vlsFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
End Class
End Namespace
