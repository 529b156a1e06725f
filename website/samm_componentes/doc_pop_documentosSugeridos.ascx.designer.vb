Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_documentosSugeridos

    '''<summary>
    '''Control sugeridos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents sugeridos As Global.website.samm_controles.controles_general_sugeridos

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
End Class
End Namespace
