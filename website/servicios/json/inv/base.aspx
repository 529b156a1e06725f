<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/servicios_json_inv_base.aspx.vb" Inherits="website.servicios_json_inv_base" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title></title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
