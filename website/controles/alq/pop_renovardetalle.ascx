<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_renovardetalle.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_renovardetalle" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_detalle" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalle" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="imb_renovar" runat="server" SkinID="Actualizar" /></td></tr>
</table>
