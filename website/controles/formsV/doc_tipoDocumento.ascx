<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_doc_tipoDocumento.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_tipoDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tipoDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tipoDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tipoDocumento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoDocumento_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_esSalida" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esSalida" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esSalida" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="rbl_esSalida"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mostrarBodega" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_mostrarBodega" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv__mostrarBodega" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_mostrarBodega"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mostrarCentroCosto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_mostrarCentroCosto" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_mostrarCentroCosto" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_mostrarCentroCosto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mostrarInconterm" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_mostrarInconterm" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_mostrarInconterm" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_mostrarInconterm"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_puedeSerMayor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_puedeSerMayor" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_puedeSerMayor" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_puedeSerMayor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_puedeSerMenor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_puedeSerMenor" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_puedeSerMenor" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_puedeSerMenor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esUrgente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esUrgente" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esUrgente" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esUrgente"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
