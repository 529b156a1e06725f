<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_general_paletaColores.ascx.vb" Inherits="website.samm_controles.controles_general_paletaColores" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:TextBox ID="txt_principal" runat="server" /></td></tr>
  <tr><td><a id="referencia" runat="server" href="#"></a></td></tr>
  <tr><td><div id="myshowcolor" runat="server"></div></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_texto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_principal"></asp:RequiredFieldValidator></td></tr>
</table>
