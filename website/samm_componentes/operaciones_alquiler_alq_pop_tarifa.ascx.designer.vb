Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_alq_pop_tarifa

    '''<summary>
    '''lbl_tarifa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tarifa As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_tarifa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tarifa As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''lbl_item control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_item As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_itemdocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_itemdocumento As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''grv_tarifa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_tarifa As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''btn_guardartarifa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_guardartarifa As Global.controles.BotonImagen

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
