<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gen_tipoServicio.ascx.vb" Inherits="website.samm_componentes.controles_seg_gen_tipoServicio" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoServicio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tipoServicio" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tipoServicio"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tipoServicio_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoServicio_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tieneGarantia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_tieneGarantia" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_diasGarantia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_diasGarantia_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_diasGarantia_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_diasGarantia" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_diasGarantia_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_diasGarantia" runat="server" FilterType="Numbers" TargetControlID="txt_diasGarantia" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_diasGarantia_bus" runat="server" FilterType="Numbers" TargetControlID="txt_diasGarantia_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
