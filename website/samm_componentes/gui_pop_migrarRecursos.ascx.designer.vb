Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Class controles_gui_pop_migrarRecursos
    
    '''<summary>
    '''pnl_migracion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_migracion As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_instruccionesMigracion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_instruccionesMigracion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ful_migracion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ful_migracion As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''lbl_estadoMigracion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estadoMigracion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btn_aplicarMigracion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_aplicarMigracion As Global.controles.BotonImagen

    '''<summary>
    '''btn_cancelarMigracion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_cancelarMigracion As Global.controles.BotonImagen
End Class
End Namespace
