<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_grillaFormularioHorizontal.master" CodeBehind="~/samm_web/gui_recursoMantenimiento.aspx.vb" Inherits="website.samm_web.frm_gui_recursoMantenimiento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/gui/recursoMantenimiento.ascx" TagPrefix="uc" TagName="controles_gui_recursoMantenimiento" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_barraHerramientas" ContentPlaceHolderID="cph_barraHerramientas" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><samm:BotonImagen ID="imbNuevo" CausesValidation="false" runat="server" SkinID="Nuevo" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbEditar" runat="server" SkinID="Editar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbBuscar" CausesValidation="false" runat="server" SkinID="Buscar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbActualizar" runat="server" SkinID="Actualizar" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbMigrar" runat="server" SkinID="Aplicar" /></td></tr>
  </table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:GridView ID="grd_recursos" runat="server" OnPageIndexChanging="grd_recursos_PageIndexChanging" OnSelectedIndexChanged="grd_recursos_SelectedIndexChanged"></asp:GridView></td></tr>
    <tr><td><asp:Label ID="lbl_registros" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popupMigracion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_archivo" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_ayuda" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_gui_recursoMantenimiento ID="uc_recurso" runat="server" OnActualizaGrilla="uc_recurso_ActualizaGrilla" OnCancelar="uc_recurso_Cancelar" /></td></tr>
  </table>
</asp:Content>
