<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/checkSession.aspx.vb" Inherits="website.samm_web.forms_publica_checkSession" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head><title></title></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="scm_general" runat="server" />
</form>
</body>
</html>
