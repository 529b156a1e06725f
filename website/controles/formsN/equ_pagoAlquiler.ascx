<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_equ_pagoAlquiler_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_equ_pagoAlquiler_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_pagoAlquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_pagoAlquiler" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_pagoAlquiler" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_pagoAlquiler"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_pagoAlquiler_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_pagoAlquiler_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_alquiler" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_alquiler" a_str_tabla="equ_alquiler" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_valorPorCobrar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorPorCobrar_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorPorCobrar_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valorPorCobrar" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valorPorCobrar_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valorPorCobrar" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valorPorCobrar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorPorCobrar" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorPorCobrar" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorPorCobrar_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorPorCobrar_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_valorFacturado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorFacturado_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorFacturado_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valorFacturado" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valorFacturado_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorFacturado" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorFacturado" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorFacturado_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorFacturado_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroFactura" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_numeroFactura" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaEsperadaPago_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaEsperadaPago_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaEsperadaPago_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaEsperadaPago_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaEsperadaPago_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_factura_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_factura_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_factura_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_factura_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_factura_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
