Namespace samm_componentes
Partial Public Class controles_seg_equ_pagoAlquiler_N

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
    '''lbl_pagoAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_pagoAlquiler As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_pagoAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_pagoAlquiler As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_pagoAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_pagoAlquiler As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_pagoAlquiler_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_pagoAlquiler_codigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_pagoAlquiler_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_pagoAlquiler_codigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_id_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_alquiler As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_alquiler As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_valorPorCobrar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorPorCobrar As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_valorPorCobrar_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorPorCobrar_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_valorPorCobrar_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorPorCobrar_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_valorPorCobrar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorPorCobrar As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_valorPorCobrar_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorPorCobrar_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_valorPorCobrar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_valorPorCobrar As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_valorPorCobrar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorPorCobrar As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_valorPorCobrar_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorPorCobrar_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_valorFacturado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorFacturado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_valorFacturado_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorFacturado_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_valorFacturado_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_valorFacturado_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_valorFacturado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorFacturado As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_valorFacturado_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_valorFacturado_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ftb_valorFacturado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorFacturado As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_valorFacturado_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_valorFacturado_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_numeroFactura control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_numeroFactura As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_numeroFactura control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_numeroFactura As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_fechaEsperadaPago_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaEsperadaPago_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaEsperadaPago_ff_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaEsperadaPago_ff_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaEsperadaPago_ff_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaEsperadaPago_ff_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fechaEsperadaPago_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaEsperadaPago_ff As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''fec_fechaEsperadaPago_ff_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaEsperadaPago_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_fecha_factura_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_factura_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fecha_factura_ff_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_factura_ff_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fecha_factura_ff_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_factura_ff_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fecha_factura_ff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fecha_factura_ff As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''fec_fecha_factura_ff_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fecha_factura_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''vlsFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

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
