Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_alq_pop_buscarequipos

    '''<summary>
    '''bus_Equipos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_Equipos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''btn_busqEquipos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_busqEquipos As Global.controles.BotonImagen
End Class
End Namespace
