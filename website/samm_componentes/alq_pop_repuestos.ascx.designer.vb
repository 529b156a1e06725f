Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_alq_pop_repuestos

    '''<summary>
    '''bus_repuesto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_repuesto As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''fechadespacho control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fechadespacho As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''fechadesvolucion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fechadesvolucion As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''CreaRepuesto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CreaRepuesto As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
