Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_equ_inc_datosEquipo
    
    '''<summary>
    '''Control bti_importar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_importar As Global.controles.BotonImagen
    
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
