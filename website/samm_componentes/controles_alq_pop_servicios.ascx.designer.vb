Namespace samm_componentes
Partial Public Class controles_alq_pop_servicios

    '''<summary>
    '''Control grv_servicios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grv_servicios As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
