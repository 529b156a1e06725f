<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_inc_menu.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_menu" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_esMvc" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esMvc" runat="server" AutoPostBack="true" RepeatDirection="Horizontal"><asp:ListItem Value="0" Text="No" /><asp:ListItem Value="1" Text="Sí" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><asp:TreeView ID="trv_funcionalidad" runat="server" ShowCheckBoxes="All"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
