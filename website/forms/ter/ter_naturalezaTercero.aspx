<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_grillaFormularioHorizontal.master" CodeBehind="~/samm_web/frm_ter_naturalezaTercero.aspx.vb" Inherits="website.samm_web.frm_ter_naturalezaTercero" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<%@ Register Src="~/controles/barraHerramientas.ascx" TagPrefix="uc" TagName="controles_barraHerramientas" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_barraHerramientas" ContentPlaceHolderID="cph_barraHerramientas" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><samm:BotonImagen ID="imbNuevo" CausesValidation="false" runat="server" SkinID="Nuevo" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbDuplicar" CausesValidation="false" runat="server" SkinID="Duplicar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbBuscar" CausesValidation="false" runat="server" SkinID="Buscar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbEliminar" CausesValidation="false" runat="server" SkinID="Eliminar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbImprimir" CausesValidation="false" runat="server" SkinID="Imprimir" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbColumnas" runat="server" SkinID="Columnas" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbCompartir" runat="server" SkinID="Compartir" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbExportar" runat="server" SkinID="Exportar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbGirar" CausesValidation="false" runat="server" SkinID="Girar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbAyuda" runat="server" SkinID="Ayuda" /></td></tr>
    <tr><td><uc:controles_general_popup ID="popupInterno" runat="server" /></td></tr>
  </table>
</asp:Content>
<asp:Content ID="cnt_grilla" ContentPlaceHolderID="cph_grilla" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_grilla ID="griPrincipal" runat="server" OnSeleccionar="s_seleccionarItemGrilla" /></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_botones" ContentPlaceHolderID="cph_botones" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_barraHerramientas ID="barraHerramientas" runat="server" /></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_informacion" ContentPlaceHolderID="cph_informacion" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_general_informacion ID="infPrincipal" runat="server" /></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" OnTab="s_mostrarTab" /></td></tr></table>
</asp:Content>
