Namespace samm_componentes
Partial Public Class controles_alq_pop_detallecobro

    '''<summary>
    '''grd_detalleCobro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_detalleCobro As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
