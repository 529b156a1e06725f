<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/forms_gen_familia.aspx.vb" Inherits="website.samm_web.forms_gen_familia" %>
<%@ Register Src="~/controles/gen/inc_familia.ascx" TagPrefix="uc" TagName="controles_gen_inc_familia" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_gen_inc_familia ID="inc_familia" a_str_filtro="1=1" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="tabs" runat="server" OnTab="s_mostrarTab" /></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
