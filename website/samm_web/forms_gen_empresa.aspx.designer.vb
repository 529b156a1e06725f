Namespace samm_web
''' <summary>
'''forms_gen_empresa class.
'''</summary>
'''<remarks>
'''Auto-generated class.
'''</remarks>
Partial Public Class forms_gen_empresa

    '''<summary>
    '''lbl_tituloPagina control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''inc_empresa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inc_empresa As Global.website.samm_componentes.controles_gen_inc_empresa

    '''<summary>
    '''barraHerramientas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents barraHerramientas As Global.website.samm_controles.controles_barraHerramientas

    '''<summary>
    '''Tabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs

    '''<summary>
    '''gen_presupuestoEmpresa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gen_presupuestoEmpresa As Global.website.samm_componentes.controles_seg_gen_presupuestoEmpresa

    '''<summary>
    '''Popup1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Popup1 As Global.website.samm_controles.controles_general_popup
End Class
End Namespace
