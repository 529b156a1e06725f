Namespace samm_componentes
Partial Public Class controles_seg_gen_envioCorreo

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
    '''lbl_envioCorreo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_envioCorreo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_envioCorreo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_envioCorreo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_envioCorreo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_envioCorreo As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_envioCorreo_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_envioCorreo_codigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_envioCorreo_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_envioCorreo_codigo As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rfv_envioCorreo_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_envioCorreo_codigo As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_envioCorreo_plantilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_envioCorreo_plantilla As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_envioCorreo_plantilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_envioCorreo_plantilla As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_envioCorreo_plantilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_envioCorreo_plantilla As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_tabla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tabla As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_tabla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_tabla As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_cantidadCorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadCorreos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadCorreos_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadCorreos_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadCorreos_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadCorreos_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_cantidadCorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_cantidadCorreos As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_cantidadCorreos_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_cantidadCorreos_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_cantidadCorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_cantidadCorreos As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_cantidadCorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_cantidadCorreos As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_cantidadCorreos_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_cantidadCorreos_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_tiempoXcorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tiempoXcorreos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_tiempoXcorreos_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tiempoXcorreos_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_tiempoXcorreos_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tiempoXcorreos_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_tiempoXcorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_tiempoXcorreos As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_tiempoXcorreos_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_tiempoXcorreos_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_tiempoXcorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_tiempoXcorreos As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_tiempoXcorreos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_tiempoXcorreos As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_tiempoXcorreos_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_tiempoXcorreos_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_cantidadReintento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadReintento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadReintento_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadReintento_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadReintento_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadReintento_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_cantidadReintento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_cantidadReintento As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_cantidadReintento_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_cantidadReintento_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_cantidadReintento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_cantidadReintento As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_cantidadReintento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_cantidadReintento As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_cantidadReintento_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_cantidadReintento_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_estrategia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estrategia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_estrategia_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estrategia_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_estrategia_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estrategia_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_estrategia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_estrategia As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_estrategia_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_estrategia_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_estrategia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_estrategia As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_estrategia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_estrategia As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_estrategia_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_estrategia_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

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
    '''lbl_id_estadoTipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_estadoTipoDocumento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_estadoTipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_estadoTipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_id_reporte control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_reporte As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_reporte control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_reporte As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_correoAdicional control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_correoAdicional As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_correoAdicional control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_correoAdicional As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''lbl_plantillaAdjunto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_plantillaAdjunto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_plantillaAdjunto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_plantillaAdjunto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_adjuntarArchivo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_adjuntarArchivo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_adjuntarArchivo_busDesde control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_adjuntarArchivo_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_adjuntarArchivo_busA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_adjuntarArchivo_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_adjuntarArchivo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_adjuntarArchivo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_adjuntarArchivo_bus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_adjuntarArchivo_bus As Global.System.Web.UI.WebControls.TextBox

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
