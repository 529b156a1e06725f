Namespace samm_componentes
Partial Public Class controles_doc_pop_agregarRepuestosContrato

    '''<summary>
    '''div_contratos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_contratos As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''trv_contratos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv_contratos As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''bti_agregarContrato control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_agregarContrato As Global.controles.BotonImagen
End Class
End Namespace
