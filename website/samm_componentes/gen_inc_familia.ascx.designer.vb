Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_gen_inc_familia

    '''<summary>
    '''upArbol control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents upArbol As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''trv control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv As Global.System.Web.UI.WebControls.TreeView
End Class
End Namespace
