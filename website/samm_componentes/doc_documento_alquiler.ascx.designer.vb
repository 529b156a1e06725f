Namespace samm_componentes
Partial Public Class controles_doc_documento_alquiler
    
    '''<summary>
    '''pan_formulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''ToggleButtonExtender1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    
    '''<summary>
    '''lbl_estadoFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''chb_ayudaCampo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''txt_prefijo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''lbl_separador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_alquiler_numero_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_alquiler_numero_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_alquiler_numero_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_alquiler_numero_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_alquiler_numero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_alquiler_numero As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ftb_alquiler_numero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_alquiler_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''txt_alquiler_numero_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_alquiler_numero_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ftb_alquiler_numero_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_alquiler_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''lbl_id_subtipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_subtipoDocumento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_subtipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_fecha_fh control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_fh As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fecha_fh_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_fh_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fecha_fh_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_fh_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''fec_fecha_fhCopia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fecha_fhCopia As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''fec_fecha_fh control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fecha_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''fec_fecha_fh_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fecha_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''lbl_id_prioridadDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_prioridadDocumento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_prioridadDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_prioridadDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_fechaLimite_fh control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaLimite_fh As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fechaLimite_fh_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaLimite_fh_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fechaLimite_fh_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaLimite_fh_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''fec_fechaLimite_fh control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaLimite_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''fec_fechaLimite_fh_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaLimite_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''lbl_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_alquiler As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_alquiler As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_alquiler As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''lbl_alquiler_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_alquiler_codigo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_alquiler_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_alquiler_codigo As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_alquiler_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_alquiler_codigo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''lbl_id_tercero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_tercero As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_tercero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_fechaCompromiso_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaCompromiso_ff As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fechaCompromiso_ff_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaCompromiso_ff_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fechaCompromiso_ff_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaCompromiso_ff_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''fec_fechaCompromiso_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaCompromiso_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''fec_fechaCompromiso_ff_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaCompromiso_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''lbl_fechaFin_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaFin_ff As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fechaFin_ff_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaFin_ff_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbl_fechaFin_ff_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaFin_ff_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''fec_fechaFin_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaFin_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''fec_fechaFin_ff_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaFin_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''tr_documento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_documento As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''lbl_id_documento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_documento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_documento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_documento As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_mesVencido control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mesVencido As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_mesVencido control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_mesVencido As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''rfv_mesVencido control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_mesVencido As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''lbl_observaciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_observaciones As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_observaciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_observaciones As Global.website.samm_controles.controles_general_textoAvanzado
    
    '''<summary>
    '''lbl_estados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estados As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_estados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_estados As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_usuarioAsignado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_usuarioAsignado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bus_usuarioAsignado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_usuarioAsignado As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''lbl_men control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_men As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''vlsFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''imbGuardar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    
    '''<summary>
    '''hddEstadoFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''Bocadillo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
End Class
End Namespace
