<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/mirezo.aspx.vb" Inherits="website.forms_publica_mirezo" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head><title></title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
