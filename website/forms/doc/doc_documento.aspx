<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/doc_documento.aspx.vb" Inherits="website.forms_doc_doc_documento" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title></title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
