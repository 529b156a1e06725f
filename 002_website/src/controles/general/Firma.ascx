<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/Firma.ascx.vb" Inherits="website.samm_componentes.controles_general_Firma" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="firmaEscrita" runat="server"></div></td></tr>
  <tr><td><asp:Label ID="lbl_contraseña" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contraseña" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvContrasena" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contraseña"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_confirmarContraseña" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_confirmarContraseña" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvContrasenaConfirmar" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_confirmarContraseña"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Button ID="imb_guardarCodigo" runat="server" /></td></tr>
  <tr><td><asp:Button ID="btn_limpiarfirma" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls_login" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Button ID="bti_guardar" runat="server" /></td></tr>
  <tr><td><asp:Button ID="bti_limpiar" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensajeConfiguracion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chk_envioCorreo" runat="server" /></td></tr>
  <tr><td><input id="hdd_image" runat="server" type="hidden" /></td></tr>
  <tr><td><asp:TextBox ID="txt_nombre" runat="server" /></td></tr>
  <tr><td><div id="firmaCodigo" runat="server"></div></td></tr>
  <tr><td><asp:Label ID="lbl_codigoUsuario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigoUsuario" runat="server" /></td></tr>
  <tr><td><asp:Button ID="probarCodigo" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_envioCorreo2" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_errorCodigo" runat="server"></asp:Label></td></tr>
</table>
