Namespace samm_componentes
Partial Public Class controles_alq_pop_equipo

    '''<summary>
    '''bus_equipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_equipo As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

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
    '''drp_sucursal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_sucursal As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''AgregarEquipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents AgregarEquipo As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
