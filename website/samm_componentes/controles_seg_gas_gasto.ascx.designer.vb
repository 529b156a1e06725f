Option Strict On
Option Explicit On


Namespace samm_componentes

    Partial Public Class controles_seg_gas_gasto

        '''<summary>
        '''Control pan_formulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel

        '''<summary>
        '''Control ToggleButtonExtender1.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender

        '''<summary>
        '''Control lbl_estadoFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control chb_ayudaCampo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox

        '''<summary>
        '''Control lbl_numero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_numero As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_numero_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_numero_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_numero_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_numero_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_numero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_numero As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control txt_numero_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_numero_bus As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_numero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_numero As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control ftb_numero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control ftb_numero_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control lbl_id_tipogasto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_tipogasto As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_tipogasto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_tipogasto As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_gasto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_gasto As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_gasto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_gasto As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_gasto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_gasto As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control lbl_gasto_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_gasto_codigo As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_gasto_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_gasto_codigo As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control lbl_fecha_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_ff As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fecha_ff_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_ff_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fecha_ff_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_ff_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control fec_fecha_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fecha_ff As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control fec_fecha_ff_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fecha_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control lbl_valor.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_valor As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_valor_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_valor_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_valor_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_valor_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_valor.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_valor As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control txt_valor_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_valor_bus As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_valor.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_valor As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control ftb_valor.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_valor As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control ftb_valor_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_valor_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control lbl_dias.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_dias As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_dias_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_dias_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_dias_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_dias_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_dias.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_dias As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control txt_dias_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_dias_bus As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_dias.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_dias As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control ftb_dias.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_dias As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control ftb_dias_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_dias_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control lbl_consignado.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_consignado As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control rbl_consignado.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rbl_consignado As Global.System.Web.UI.WebControls.RadioButtonList

        '''<summary>
        '''Control rfv_consignado.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_consignado As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control lbl_concepto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_concepto As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_concepto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_concepto As Global.website.samm_controles.controles_general_textoAvanzado

        '''<summary>
        '''Control lbl_id_usuario_aprobo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_usuario_aprobo As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_usuario_aprobo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_usuario_aprobo As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_id_usuario_solicitante.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_usuario_solicitante As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_usuario_solicitante.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_usuario_solicitante As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_estados.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_estados As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_estados.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_estados As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control vlsFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

        '''<summary>
        '''Control imbGuardar.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents imbGuardar As Global.controles.BotonImagen

        '''<summary>
        '''Control hddEstadoFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField

        '''<summary>
        '''Control Bocadillo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
    End Class
End Namespace
