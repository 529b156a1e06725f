<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/rep_indicador.aspx.vb" Inherits="website.forms_ort_rep_indicador" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title></title></head>
<body>
  <form id="frm_indicador" runat="server"><asp:ScriptManager ID="scm_indicador" runat="server" /></form>
</body>
</html>
