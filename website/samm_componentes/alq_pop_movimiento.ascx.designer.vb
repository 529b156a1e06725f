Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_alq_pop_movimiento

    '''<summary>
    '''grv_movimientos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_movimientos As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
