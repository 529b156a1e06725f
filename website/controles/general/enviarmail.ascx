<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/enviarmail.ascx.vb" Inherits="website.samm_controles.controles_general_enviarmail" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Image ID="imagenCabecera" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rblEnDonde" runat="server"><asp:ListItem Value="cc">cc</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_cont" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_contacto" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr id="tr_contacto" runat="server">
    <td>
      <asp:Label ID="lblContacto" runat="server"></asp:Label>
      <uc:controles_general_busquedaAvanzadaMultiple ID="bum_contactos" a_str_tabla="ter_contacto" runat="server" />
    </td>
  </tr>
  <tr id="tr_usuario" runat="server">
    <td>
      <asp:Label ID="lblUsuario" runat="server"></asp:Label>
      <uc:controles_general_busquedaAvanzadaMultiple ID="bum_usuarios" a_str_tabla="seg_usuario" runat="server" />
      <asp:Label ID="lblPara" runat="server"></asp:Label>
      <asp:TextBox ID="txtPara" runat="server" />
      <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtPara"></asp:RequiredFieldValidator>
      <asp:Label ID="Label1" runat="server"></asp:Label>
      <asp:TextBox ID="txtCC" runat="server" />
      <asp:Label ID="Label3" runat="server"></asp:Label>
      <asp:TextBox ID="txtAsunto" runat="server" />
      <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtAsunto"></asp:RequiredFieldValidator>
      <asp:Label ID="Label2" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="texMensaje" runat="server" />
      <samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
