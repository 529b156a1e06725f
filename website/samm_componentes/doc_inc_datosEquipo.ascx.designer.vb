Namespace samm_componentes
Partial Public Class controles_doc_inc_datosEquipo

    '''<summary>
    '''Control atri_atributos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents atri_atributos As Global.website.samm_componentes.controles_general_atributos
End Class
End Namespace
