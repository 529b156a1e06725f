Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cat_cat_detalleExistencias
    
    '''<summary>
    '''grd_existencias control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_existencias As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
