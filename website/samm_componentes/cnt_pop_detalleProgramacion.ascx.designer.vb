Namespace samm_componentes
Partial Public Class controles_cnt_pop_detalleProgramacion

    '''<summary>
    '''Control grd_programacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_programacion As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
