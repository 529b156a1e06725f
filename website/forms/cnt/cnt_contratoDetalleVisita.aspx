<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/cnt_contratoDetalleVisita.aspx.vb" Inherits="website.samm_web.forms_cnt_cnt_contratoDetalleVisita" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/cnt/inc_generarEstrtegia.ascx" TagPrefix="uc" TagName="controles_cnt_inc_generarEstrtegia" %>
<%@ Register Src="~/controles/cnt/inc_buscarEquipos.ascx" TagPrefix="uc" TagName="controles_cnt_inc_buscarEquipos" %>
<%@ Register Src="~/controles/cnt/inc_informacionEquipos.ascx" TagPrefix="uc" TagName="controles_cnt_inc_informacionEquipos" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="inf_contrato" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><uc:controles_cnt_inc_generarEstrtegia ID="inc_estrategia" runat="server" /></td></tr>
    <tr><td><uc:controles_cnt_inc_buscarEquipos ID="inc_buscar" runat="server" /></td></tr>
    <tr><td><uc:controles_cnt_inc_informacionEquipos ID="inc_equipos" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_temparios" runat="server" /></td></tr>
  </table>
</asp:Content>
