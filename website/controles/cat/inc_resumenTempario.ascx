<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_resumenTempario.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_resumenTempario" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd" runat="server"></asp:GridView></td></tr>
</table>
