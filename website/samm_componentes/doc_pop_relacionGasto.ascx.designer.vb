Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_relacionGasto

    '''<summary>
    '''grd_detalle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_detalle As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
