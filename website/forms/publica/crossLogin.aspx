<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/crossLogin.aspx.vb" Inherits="website.samm_web.forms_publica_crossLogin" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head><title></title></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="scm_general" runat="server" EnablePageMethods="true" />
<div id="pnl_login" runat="server" style="display:block">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td>Usuario</td><td><asp:TextBox ID="txt_login" runat="server" CssClass="txt_formulario"></asp:TextBox></td></tr>
    <tr><td>Contraseña</td><td><asp:TextBox ID="txt_pass" runat="server" TextMode="Password" CssClass="txt_formulario"></asp:TextBox></td></tr>
    <tr style="display:none"><td colspan="2"><asp:TextBox ID="txt_urlCallback" runat="server"></asp:TextBox></td></tr>
    <tr><td colspan="2"><asp:Button ID="btn_login" runat="server" Text="Ingresar" /></td></tr>
    <tr><td colspan="2"><asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje"></asp:Label></td></tr>
    <tr><td colspan="2"><a href="#" class="lnk" onclick="document.getElementById('pnl_login').style.display='none';document.getElementById('pnl_recordarContrasena').style.display='block';return false;">Recordar contraseña</a></td></tr>
    <tr><td colspan="2"><asp:Label ID="lbl_mensaje_exitoso" runat="server" CssClass="lbl"></asp:Label></td></tr>
  </table>
</div>
<div id="pnl_recordarContrasena" runat="server" style="display:none">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td>Usuario <input type="text" name="txtUsuario_Recordar" class="txt_formulario" /></td></tr>
    <tr><td>Correo <input type="text" name="txtEmail" class="txt_formulario" /></td></tr>
    <tr><td><asp:LinkButton ID="bti_recordar" runat="server" CausesValidation="false">Recordar contraseña</asp:LinkButton></td></tr>
    <tr><td><asp:Label ID="lbl_error_recordar" runat="server" CssClass="lbl_mensaje"></asp:Label></td></tr>
  </table>
</div>
</form>
</body>
</html>
