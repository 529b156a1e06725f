Namespace samm_componentes
Public Class controles_cat_pop_importarPrecios
    Inherits Componente

    '''<summary>
    '''Control pop_importarPreciosIMP1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pop_importarPreciosIMP1 As Global.System.Web.UI.UserControl
End Class
End Namespace
