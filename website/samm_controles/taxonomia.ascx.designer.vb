Namespace samm_controles
Partial Public Class controles_general_taxonomia

    '''<summary>
    '''hdd_estadoPop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_estadoPop As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''txt_taxonomia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_taxonomia As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''imb_taxonomia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_taxonomia As Global.controles.BotonImagen

    '''<summary>
    '''rfv_taxonomia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_taxonomia As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''divModal_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divModal_bus As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''tbl_popup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_popup As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''tr_barratitulo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_barratitulo As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''btiCerrar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btiCerrar As Global.controles.BotonImagen

    '''<summary>
    '''image control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents image As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnl_control control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_control As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tbl_arbol control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_arbol As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''trv_taxonomia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv_taxonomia As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''btn_aceptarTax control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_aceptarTax As Global.controles.BotonImagen

    '''<summary>
    '''hdd_tbl_posX control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_tbl_posX As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hdd_tbl_posY control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_tbl_posY As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hdd_tbl_visible control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_tbl_visible As Global.System.Web.UI.WebControls.HiddenField
End Class
End Namespace
