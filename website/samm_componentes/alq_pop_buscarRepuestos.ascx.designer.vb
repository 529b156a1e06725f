Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_alq_pop_buscarRepuestos

    '''<summary>
    '''bus_Repuestos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_Repuestos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''btn_busqRepuestos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_busqRepuestos As Global.controles.BotonImagen
End Class
End Namespace
