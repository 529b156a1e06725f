Option Strict On
Option Explicit On


Namespace samm_controles
Partial Public Class controles_busquedaAvanzada
    
    '''<summary>
    '''hdi_drpselect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdi_drpselect As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''hdd_estadoPop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_estadoPop As Global.System.Web.UI.WebControls.HiddenField
    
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
    '''img_completoSincierre control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_completoSincierre As Global.System.Web.UI.HtmlControls.HtmlImage
    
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
    '''tbl_grilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_grilla As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''pan_busqueda control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pan_busqueda As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''grd_buscar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_buscar As Global.System.Web.UI.WebControls.GridView
    
    '''<summary>
    '''imb_buscar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_buscar As Global.controles.BotonImagen
    
    '''<summary>
    '''imb_nuevo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_nuevo As Global.controles.BotonImagen
    
    '''<summary>
    '''imb_deseleccionar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_deseleccionar As Global.controles.BotonImagen
    
    '''<summary>
    '''grilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grilla As Global.website.samm_controles.controles_grilla
    
    '''<summary>
    '''tbl_arbol control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_arbol As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''trv control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv As Global.System.Web.UI.WebControls.TreeView
    
    '''<summary>
    '''lbl_path control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_path As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_buscado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_buscado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drpListado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drpListado As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''imb_nuevoDRP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_nuevoDRP As Global.controles.BotonImagen
    
    '''<summary>
    '''imb_editaDRP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_editaDRP As Global.controles.BotonImagen
    
    '''<summary>
    '''lbl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''rfvListado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvListado As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''drp_aux control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_aux As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''drp_auxFecha control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_auxFecha As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''drp_auxHora control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_auxHora As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''txt_busqueda control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_busqueda As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_buscado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_buscado As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''imb_busqueda control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_busqueda As Global.controles.BotonImagen
    
    '''<summary>
    '''imb_busquedaArbol control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_busquedaArbol As Global.controles.BotonImagen
    
    '''<summary>
    '''imb_edita control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_edita As Global.controles.BotonImagen
    
    '''<summary>
    '''rfv_buscado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_buscado As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''hddPosicionScroll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hddPosicionScroll As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''lnk_nuevoDrp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_nuevoDrp As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''hdd_id control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_id As Global.System.Web.UI.WebControls.HiddenField
    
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
