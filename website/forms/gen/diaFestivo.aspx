<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/diaFestivo.aspx.vb" Inherits="website.samm_web.forms_gen_diaFestivo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><samm:BotonImagen ID="imbAnterior" runat="server" SkinID="Anterior" /></td></tr>
    <tr><td><asp:Label ID="lbl_año" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="imbSiguiente" runat="server" SkinID="Siguiente" /></td></tr>
    <tr><td><asp:Label ID="lbl_paises" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drp_paises" runat="server"></asp:DropDownList></td></tr>
    <tr><td><samm:BotonImagen ID="btn_guardar" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:Calendar ID="cld_enero" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_febrero" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_marzo" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_abril" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_mayo" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_junio" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_julio" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_agosto" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_septiembre" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_octubre" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_noviembre" runat="server"></asp:Calendar></td></tr>
    <tr><td><asp:Calendar ID="cld_diciembre" runat="server"></asp:Calendar></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_motivoFestivo" runat="server" /></td></tr>
  </table>
</asp:Content>
