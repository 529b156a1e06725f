<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/enviarMail.aspx.vb" Inherits="website.samm_web.forms_general_enviarMail" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
    <tr><td><asp:RadioButtonList ID="rblEnDonde" runat="server"><asp:ListItem Value="cc">cc</asp:ListItem></asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lblContacto" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bum_contactos" a_str_tabla="ter_contacto" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblUsuario" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bum_usuarios" a_str_tabla="seg_usuario" a_str_campo="email" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblPara" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txtPara" runat="server" /></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtPara" ValidationGroup="enviarMail"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txtCC" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txtAsunto" runat="server" /></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtAsunto" ValidationGroup="enviarMail"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_textoAvanzado ID="texMensaje" a_str_grupoValidacion="enviarMail" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" ValidationGroup="enviarMail" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
