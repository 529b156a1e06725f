<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/GenerarSerial.ascx.vb" Inherits="website.samm_componentes.controles_lic_pop_GenerarSerial" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_clave" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_clave" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_serial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_serial" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rptDatos" runat="server"></asp:Repeater></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
