<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_general_paletaColores.ascx.vb" Inherits="website.samm_controles.controles_general_paletaColores" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:TextBox ID="txt_principal" runat="server" /></td></tr>
  <tr><td><a id="referencia" runat="server" href="#"><div id="myshowcolor" runat="server" style="display:inline-block;width:18px;height:18px;border:1px solid #888;"></div></a></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_texto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_principal"></asp:RequiredFieldValidator></td></tr>
</table>
