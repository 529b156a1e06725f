Namespace samm_web
''' <summary>
'''forms_gen_familia class.
'''</summary>
'''<remarks>
'''Auto-generated class.
'''</remarks>
Partial Public Class forms_gen_familia

    '''<summary>
    '''lbl_tituloPagina control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''inc_familia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inc_familia As Global.website.samm_componentes.controles_gen_inc_familia

    '''<summary>
    '''tabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabs As Global.website.samm_controles.controles_generales_tabs

    '''<summary>
    '''popup1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents popup1 As Global.website.samm_controles.controles_general_popup
End Class
End Namespace
