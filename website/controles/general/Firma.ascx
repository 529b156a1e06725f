<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/Firma.ascx.vb" Inherits="website.samm_componentes.controles_general_Firma" %>
<%-- Firma: firmaEscrita es la firma dibujada en el lienzo (js/Interfaz/firma.js; save() deja la imagen en hdd_image), con la
     clave del contacto o el botón de firmar el objeto; firmaCodigo, la firma con el código de acceso de un contacto. --%>
<div id="firmaEscrita" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><canvas class="lienzoFirma" width="500" height="200" style="border:1px solid #999999;background:#ffffff;touch-action:none"></canvas></td></tr>
    <tr><td><asp:TextBox ID="txt_nombre" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_contraseña" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_contraseña" runat="server" TextMode="Password" />
      <asp:RequiredFieldValidator ID="rfvContrasena" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contraseña"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:Label ID="lbl_confirmarContraseña" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_confirmarContraseña" runat="server" TextMode="Password" />
      <asp:RequiredFieldValidator ID="rfvContrasenaConfirmar" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_confirmarContraseña"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:CheckBox ID="chk_envioCorreo" runat="server" /></td></tr>
    <tr><td>
      <asp:Button ID="imb_guardarCodigo" runat="server" Text="Guardar" />
      <asp:Button ID="btn_limpiarfirma" runat="server" Text="Limpiar" CausesValidation="false" OnClientClick="limpiarFirma(); return false;" />
      <asp:Button ID="bti_guardar" runat="server" Text="Guardar" CausesValidation="false" />
      <asp:Button ID="bti_limpiar" runat="server" Text="Limpiar" CausesValidation="false" OnClientClick="limpiarFirma(); return false;" />
    </td></tr>
  </table>
</div>
<div id="firmaCodigo" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="lbl_codigoUsuario" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_codigoUsuario" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chk_envioCorreo2" runat="server" /></td></tr>
    <tr><td><asp:Button ID="probarCodigo" runat="server" Text="Firmar" CausesValidation="false" /></td></tr>
  </table>
</div>
<input id="hdd_image" runat="server" type="hidden" />
<asp:ValidationSummary ID="vls_login" runat="server" />
<asp:Label ID="lblMensaje" runat="server"></asp:Label>
<asp:Label ID="lbl_mensajeConfiguracion" runat="server"></asp:Label>
<asp:Label ID="lbl_errorCodigo" runat="server"></asp:Label>
