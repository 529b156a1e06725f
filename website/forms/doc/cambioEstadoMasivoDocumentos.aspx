<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/cambioEstadoMasivoDocumentos.aspx.vb" Inherits="website.samm_web.forms_doc_cambioEstadoMasivoDocumentos" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/doc/buscarDocumentos.ascx" TagPrefix="uc" TagName="controles_doc_buscarDocumentos" %>
<%@ Register Src="~/controles/doc/cambiarEstadoDocumentos.ascx" TagPrefix="uc" TagName="controles_doc_cambiarEstadoDocumentos" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_generales_tabs ID="tabs" runat="server" /></td></tr></table>
  <asp:MultiView ID="mvw_modulos" runat="server" ActiveViewIndex="0">
    <asp:View ID="svw_bus" runat="server"><table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_doc_buscarDocumentos ID="buscarDocumentos1" runat="server" /></td></tr></table></asp:View>
    <asp:View ID="svw_cer" runat="server"><table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_doc_cambiarEstadoDocumentos ID="cambiarestadoDocumentos1" runat="server" /></td></tr></table></asp:View>
  </asp:MultiView>
  <uc:controles_general_popup ID="pop_temparios" runat="server" />
</asp:Content>
