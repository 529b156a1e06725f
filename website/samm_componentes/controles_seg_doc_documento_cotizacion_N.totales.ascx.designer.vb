Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion_N
    Inherits website.samm_web.formularioASCX
    
    '''<summary>
    '''lbl_valorI_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorI_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_valorI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorI As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_valorI_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorI_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ftb_valorI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorI As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_valorI_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorI_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''tr_valorU control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_valorU As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''lbl_valorU control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorU As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_valorU_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorU_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_valorU_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorU_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_valorU control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorU As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_valorU_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorU_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ftb_valorU control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorU As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_valorU_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorU_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''lbl_subtotal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_subtotal As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_subtotal_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_subtotal_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_subtotal_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_subtotal_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_subtotal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_subtotal As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_subtotal_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_subtotal_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_subtotal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_subtotal As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''ftb_subtotal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_subtotal As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_subtotal_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_subtotal_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''lbl_descuento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_descuento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_descuento_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_descuento_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_descuento_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_descuento_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_descuento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_descuento As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_descuento_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_descuento_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_descuento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_descuento As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''ftb_descuento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_descuento As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_descuento_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_descuento_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''lbl_iva control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_iva As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_iva_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_iva_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_iva_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_iva_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_iva control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_iva As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_iva_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_iva_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_iva control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_iva As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''ftb_iva control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_iva As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_iva_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_iva_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''lbl_total control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_total As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_total_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_total_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_total_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_total_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_total control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_total As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_total_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_total_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_total control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_total As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''ftb_total control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_total As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_total_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_total_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Tr2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Tr2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''lbl_costo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_costo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_costo_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_costo_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_costo_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_costo_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_costo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_costo As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_costo_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_costo_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_costo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_costo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''ftb_costo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_costo As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_costo_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_costo_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Tr3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Tr3 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''lbl_rentabilidad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_rentabilidad As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_rentabilidad_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_rentabilidad_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_rentabilidad_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_rentabilidad_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_rentabilidad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_rentabilidad As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_rentabilidad_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_rentabilidad_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_rentabilidad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_rentabilidad As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''ftb_rentabilidad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_rentabilidad As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''ftb_rentabilidad_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_rentabilidad_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Tr4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Tr4 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''lbl_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_trm As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_trm_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_trm_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_trm_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_trm_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_trm As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txt_trm_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_trm_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_trm As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''ftb_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_trm As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
End Class
End Namespace
