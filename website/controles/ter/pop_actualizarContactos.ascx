<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ter_pop_actualizarContactos.ascx.vb" Inherits="website.samm_componentes.controles_ter_pop_actualizarContactos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBox ID="chk_dir" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_tel" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_msg" runat="server"></asp:Label></td></tr>
</table>
