Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cnt_pop_eliminarVisita
    
    '''<summary>
    '''lbl_confirmar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_confirmar As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bti_eliminar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_eliminar As Global.controles.BotonImagen
    
End Class
End Namespace
