<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/exportarDatos.aspx.vb" Inherits="website.samm_web.forms_general_exportarDatos" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title></title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
