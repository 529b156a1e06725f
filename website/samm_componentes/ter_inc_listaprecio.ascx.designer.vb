Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_ter_inc_listaprecio

    '''<summary>
    '''lbl_listaprecio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_listaprecio As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_listaprecio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_listaprecio As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''grd_listaprecio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_listaprecio As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
