Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_equ_pop_unificarEquipos

    '''<summary>
    '''uni_unificar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uni_unificar As Global.website.samm_controles.controles_general_unificar

End Class
End Namespace
