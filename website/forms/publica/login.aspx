<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/publica_login.aspx.vb" Inherits="website.samm_web.publica_login" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
  <title>Ingreso</title>
  <meta http-equiv="X-UA-Compatible" content="IE=edge" />
  <link href="../../css/samm/general.css" type="text/css" rel="stylesheet" />
</head>
<body>
<form id="form1" runat="server">
  <input type="hidden" id="hddError" runat="server" />
  <input type="hidden" id="hddAnchoPantalla" runat="server" />
  <%-- Ingreso cifrado: solo cuando existe el archivo de cifrado (GetChallenge devuelve el reto); Validacion.js llena posx --%>
  <% Dim l_str_reto As String = GetChallenge() %>
  <% If l_str_reto <> "" Then %>
  <input type="hidden" name="challenge" value="<%= l_str_reto %>" />
  <input type="hidden" name="posx" id="posx" value="" />
  <input type="hidden" id="rsa_e" value="<%= GetRSA_E() %>" />
  <input type="hidden" id="rsa_m" value="<%= GetRSA_M() %>" />
  <% End If %>
  <table class="tbl_login" border="0" cellpadding="4" cellspacing="0" align="center">
    <tr id="trAlerta" runat="server" visible="false">
      <td colspan="2"><div id="mensaje" runat="server" class="lbl_mensaje"></div></td>
    </tr>
    <tr>
      <td style="vertical-align:top"><asp:Image ID="imgLogin" runat="server" ImageUrl="~/images/interfaz/login.png" /></td>
      <td style="vertical-align:top">
        <asp:Panel ID="pnl_login" runat="server" DefaultButton="btnIngresar">
          <table border="0" cellpadding="2" cellspacing="0">
            <tr><td colspan="2"><asp:Image ID="imgSammLogo" runat="server" ImageUrl="~/images/interfaz/logoEmpresa.png" /></td></tr>
            <tr>
              <td class="lbl">Usuario</td>
              <td><asp:TextBox ID="txtUsuario" runat="server" CssClass="txt_formulario" MaxLength="100"></asp:TextBox></td>
            </tr>
            <tr>
              <td class="lbl">Contraseña</td>
              <td><asp:TextBox ID="txtContrasenia" runat="server" CssClass="txt_formulario" TextMode="Password" MaxLength="100"></asp:TextBox></td>
            </tr>
            <tr>
              <td class="lbl">Empresa</td>
              <td>
                <asp:DropDownList ID="drpEmpresa" runat="server" CssClass="drp"></asp:DropDownList>
                <asp:Label ID="lbl_unaEmpresa" runat="server" CssClass="lbl"></asp:Label>
                <asp:Image ID="imgEmpresa" runat="server" ImageUrl="~/images/app/empresa.png" />
              </td>
            </tr>
            <tr>
              <td></td>
              <td><samm:BotonImagen ID="btnIngresar" runat="server" SkinID="Ingresar" ValidationGroup="login" AlternateText="Ingresar" /></td>
            </tr>
            <tr>
              <td></td>
              <td><asp:LinkButton ID="lnkRecordarContrasena" runat="server" CausesValidation="false" CssClass="lnk"></asp:LinkButton></td>
            </tr>
          </table>
        </asp:Panel>
        <asp:Panel ID="pnl_recordarContrasena" runat="server" style="display:none" DefaultButton="bti_recordar">
          <table border="0" cellpadding="2" cellspacing="0">
            <tr><td colspan="2"><asp:Label ID="lbl_recordarcontrasena" runat="server" CssClass="lbl_tituloResaltado">Recordar contraseña</asp:Label></td></tr>
            <tr>
              <td class="lbl">Usuario</td>
              <td>
                <asp:TextBox ID="txtUsuario_Recordar" runat="server" CssClass="txt_formulario"></asp:TextBox>
                <asp:RequiredFieldValidator ID="rfvUsuario1" runat="server" ControlToValidate="txtUsuario_Recordar" ValidationGroup="recordar" ErrorMessage="Usuario" Text="*" Display="Dynamic"></asp:RequiredFieldValidator>
              </td>
            </tr>
            <tr>
              <td class="lbl">Correo</td>
              <td>
                <asp:TextBox ID="txtEmail" runat="server" CssClass="txt_formulario"></asp:TextBox>
                <asp:RequiredFieldValidator ID="rfvEmail" runat="server" ControlToValidate="txtEmail" ValidationGroup="recordar" ErrorMessage="Correo" Text="*" Display="Dynamic"></asp:RequiredFieldValidator>
                <asp:RegularExpressionValidator ID="revEmail" runat="server" ControlToValidate="txtEmail" ValidationGroup="recordar" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" Text="*" Display="Dynamic"></asp:RegularExpressionValidator>
              </td>
            </tr>
            <tr>
              <td></td>
              <td><samm:BotonImagen ID="bti_recordar" runat="server" SkinID="Enviar" ValidationGroup="recordar" AlternateText="Enviar" /></td>
            </tr>
            <tr>
              <td></td>
              <td><asp:LinkButton ID="lnk_volverIntentar" runat="server" CausesValidation="false" CssClass="lnk"></asp:LinkButton></td>
            </tr>
            <tr><td colspan="2"><asp:Label ID="lbl_mensajeRecordar" runat="server" CssClass="lbl_mensaje"></asp:Label></td></tr>
            <tr><td colspan="2"><asp:ValidationSummary ID="vlsRecordar" runat="server" ValidationGroup="recordar" CssClass="lbl_mensaje" /></td></tr>
          </table>
        </asp:Panel>
        <table border="0" cellpadding="2" cellspacing="0">
          <tr><td><asp:Label ID="lblMensajeLogin" runat="server" CssClass="lbl_mensaje"></asp:Label></td></tr>
          <tr><td><asp:ValidationSummary ID="vls_login" runat="server" ValidationGroup="login" CssClass="lbl_mensaje" /></td></tr>
        </table>
      </td>
    </tr>
    <tr>
      <td colspan="2" style="text-align:center"><asp:Label ID="lblPie" runat="server" CssClass="lbl_pie"></asp:Label></td>
    </tr>
  </table>
  <div id="cookies" runat="server" class="avisoCookies" visible="false"></div>
</form>
</body>
</html>
