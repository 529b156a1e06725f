<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/sie_autentica.aspx.vb" Inherits="website.forms_publica_sie_autentica" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server"><title></title></head>
<body>
<form id="form1" runat="server">
  <input type="hidden" id="hddError" runat="server" />
  <input type="hidden" id="hddAnchoPantalla" runat="server" />
  <table border="0" cellpadding="4" cellspacing="0" width="100%">
    <tr><td style="text-align:center"><img src="../../images/interfaz/login.png" alt="" /></td></tr>
    <tr><td style="text-align:center"><asp:Label ID="lblPie" runat="server" CssClass="lbl_pie"></asp:Label></td></tr>
  </table>
</form>
</body>
</html>
