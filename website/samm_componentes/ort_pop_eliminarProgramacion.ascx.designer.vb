Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_ort_pop_eliminarProgramacion
    
    '''<summary>
    '''pnl_filtros control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_filtros As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''lbl_tecnico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tecnico As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_tecnico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tecnico As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    
    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''fecFechaIni control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fecFechaIni As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''Label2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''fecFechaFin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fecFechaFin As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''imbAceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbAceptar As Global.controles.BotonImagen
    
    '''<summary>
    '''PanelEliminar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PanelEliminar As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''contenido_grilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents contenido_grilla As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''grv_programacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_programacion As Global.System.Web.UI.WebControls.GridView
    
    '''<summary>
    '''lbl_estado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''rblTipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rblTipo As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''lbl_tipoCancelacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tipoCancelacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_cancelacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_cancelacion As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_comentario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_comentario As Global.website.samm_controles.controles_general_textoAvanzado
    
    '''<summary>
    '''btn_eliminar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_eliminar As Global.controles.BotonImagen
    
    Public Sub New()
        MyBase.New
    End Sub
End Class
End Namespace
