<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/cargando.ascx.vb" Inherits="website.controles_general_cargando" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="divCargando" runat="server"></div></td></tr>
  <tr><td><asp:Image ID="Image1" runat="server" /></td></tr>
</table>
