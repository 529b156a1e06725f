Option Strict On
Option Explicit On

Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_alq_pop_reservasequipo

    '''<summary>
    '''lbl_alquilado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_alquilado As Label

    '''<summary>
    '''grv_reservas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_reservas As GridView
End Class
End Namespace
