<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/keys.aspx.vb" Inherits="website.samm_web.forms_sadmin_keys" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:GridView ID="grvValores" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txtvalor" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="btnGuardar" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popupInterno" runat="server" /></td></tr>
  </table>
</asp:Content>
