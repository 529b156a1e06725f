<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/logout.aspx.vb" Inherits="website.samm_web.logout" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head><title>Salir</title></head>
<body>
<form id="Form1" runat="server">
  <table border="0" cellpadding="4" cellspacing="0">
    <tr><td><asp:HyperLink ID="hprLogin" runat="server" NavigateUrl="login.aspx">Ingresar</asp:HyperLink></td></tr>
  </table>
</form>
</body>
</html>
