<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/sie_accede.aspx.vb" Inherits="website.samm_web.forms_publica_sie_accede" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head><title></title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
