Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_alq_pop_adicional

    '''<summary>
    '''lbl_item control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_item As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_item control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_item As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_detalle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_detalle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_detalle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_detalle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_valor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_valor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valor As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_descuento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_descuento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_descuento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_descuento As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_iva control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_iva As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_iva control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_iva As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_cantidad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_cantidad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_cantidad As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''btn_editar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_editar As Global.controles.BotonImagen
End Class
End Namespace
