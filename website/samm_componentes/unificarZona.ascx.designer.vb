Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_ter_pop_unificarZona

    '''<summary>
    '''Control uni_unificar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents uni_unificar As Global.website.samm_controles.controles_general_unificar
End Class
End Namespace
