<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_grillaFormularioVertical.master" CodeBehind="~/samm_web/forms_gen_empresa.aspx.vb" Inherits="website.samm_web.forms_gen_empresa" %>
<%@ Register Src="~/controles/barraHerramientas.ascx" TagPrefix="uc" TagName="controles_barraHerramientas" %>
<%@ Register Src="~/controles/gen/inc_empresa.ascx" TagPrefix="uc" TagName="controles_gen_inc_empresa" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/formsV/gen_presupuestoEmpresa.ascx" TagPrefix="uc" TagName="controles_seg_gen_presupuestoEmpresa" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_botones" ContentPlaceHolderID="cph_botones" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_barraHerramientas ID="barraHerramientas" runat="server" /></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_gen_inc_empresa ID="inc_empresa" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><uc:controles_seg_gen_presupuestoEmpresa ID="gen_presupuestoEmpresa" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="Popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
