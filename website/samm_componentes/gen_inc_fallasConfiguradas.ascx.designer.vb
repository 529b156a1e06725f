Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_gen_inc_fallasConfiguradas

    '''<summary>
    '''grd_fallas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_fallas As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
