<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_cargo.ascx.vb" Inherits="website.samm_componentes.controles_seg_seg_cargo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cargo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cargo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cargo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_cargo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cargo_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_esTecnico" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esTecnico" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_esComercial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esComercial" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_esCoordinador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esCoordinador" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_esAdministrativo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esAdministrativo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_valorHora" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorHora_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorHora_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valorHora" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valorHora_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorHora" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorHora" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorHora_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorHora_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
