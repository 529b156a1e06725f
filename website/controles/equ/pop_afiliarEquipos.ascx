<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_pop_afiliarEquipos.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_afiliarEquipos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equiposTercero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_equiposTercero" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_tarifastempario" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grv_equipos" runat="server"></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
