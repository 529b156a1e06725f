<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_reservasequipo.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_reservasequipo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_alquilado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grv_reservas" runat="server"></asp:GridView></td></tr>
</table>
