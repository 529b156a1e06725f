<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_adicional.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_adicional" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_item" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_item" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_detalle" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalle" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valor" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_descuento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descuento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_iva" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_iva" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidad" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
</table>
