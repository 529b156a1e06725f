<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_seg_perfil.ascx.vb" Inherits="website.samm_componentes.controles_seg_seg_perfil" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_perfil" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_perfil" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_perfil" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_perfil"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_perfil_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_perfil_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descripcion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_subtipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="busm_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mostrarBotones" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_mostrarBotones" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_mostrarBotones" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_mostrarBotones"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_paraCliente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_paraCliente" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_paraCliente" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_paraCliente"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_paraProveedor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_paraProveedor" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_paraProveedor" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_paraProveedor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
