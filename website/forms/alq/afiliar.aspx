<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/afiliar.aspx.vb" Inherits="website.samm_web.forms_alq_afiliar" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/alq/inc_afiliarEquipos.ascx" TagPrefix="uc" TagName="controles_alq_inc_afiliarEquipos" %>
<%@ Register Src="~/controles/alq/inc_afiliarRepuestos.ascx" TagPrefix="uc" TagName="controles_alq_inc_afiliarRepuestos" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><uc:controles_alq_inc_afiliarEquipos ID="inc_equipos" runat="server" /></td></tr>
    <tr><td><uc:controles_alq_inc_afiliarRepuestos ID="inc_repuestos" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_temparios" runat="server" /></td></tr>
  </table>
</asp:Content>
