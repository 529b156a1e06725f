<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gas_gasto.ascx.vb" Inherits="website.samm_componentes.controles_seg_gas_gasto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_numero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_numero_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_numero_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_numero" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_numero_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_numero" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_numero"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_numero" runat="server" FilterType="Numbers" TargetControlID="txt_numero" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_numero_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipogasto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipogasto" a_str_tabla="gas_tipoGasto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_gasto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_gasto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_gasto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_gasto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_gasto_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_gasto_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valor" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valor_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valor" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valor_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_dias" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_dias_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_dias_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_dias" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_dias_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_dias" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_dias"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_dias" runat="server" FilterType="Numbers" TargetControlID="txt_dias" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_dias_bus" runat="server" FilterType="Numbers" TargetControlID="txt_dias_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_consignado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_consignado" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_consignado" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_consignado"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_concepto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_concepto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_usuario_aprobo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario_aprobo" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_usuario_solicitante" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario_solicitante" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estados" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estados" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
