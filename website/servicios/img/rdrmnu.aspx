<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/img_rdrmnu.aspx.vb" Inherits="website.samm_web.servicios_img_rdrmnu" %>
<%-- Ítem del menú: guarda el ítem en los recientes y redirige a ../..<rdr> --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head><title></title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
