<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/adjuntos.ascx.vb" Inherits="website.samm_controles.controles_general_adjuntos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Image ID="img_conAdjuntos" runat="server" /></td></tr>
  <tr><td><asp:Image ID="img_sinAdjuntos" runat="server" /></td></tr>
</table>
