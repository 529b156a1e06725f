<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioAyudaSinMenu.master" CodeBehind="~/samm_web/indice_ayuda.aspx.vb" Inherits="website.samm_web.ayuda_indice_ayuda" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_popup ID="popupInterno" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="tbp" runat="server" /></td></tr>
    <tr><td><div id="divarbol" runat="server"></div></td></tr>
    <tr><td><asp:Label ID="lab_formulePregunta" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_ayuda" runat="server" /></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_ayuda"></asp:RequiredFieldValidator></td></tr>
    <tr><td><samm:BotonImagen ID="btn_agregarPregunta" runat="server" SkinID="Agregar" /></td></tr>
    <tr><td><asp:TreeView ID="trvIndice" runat="server"></asp:TreeView></td></tr>
    <tr><td><div id="divbuscar" runat="server"></div></td></tr>
    <tr><td><asp:TextBox ID="txt_buscar" runat="server" /></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_buscar"></asp:RequiredFieldValidator></td></tr>
    <tr><td><samm:BotonImagen ID="btn_buscar" runat="server" SkinID="Buscar" /></td></tr>
    <tr><td><asp:GridView ID="grid" runat="server"></asp:GridView></td></tr>
    <tr><td><div id="divPagina" runat="server"></div></td></tr>
    <tr><td><asp:LinkButton ID="hpk_manual" runat="server"></asp:LinkButton></td></tr>
    <tr><td><asp:LinkButton ID="hpy_capacitacion" runat="server"></asp:LinkButton></td></tr>
    <tr><td><asp:LinkButton ID="lnk_versiones" runat="server"></asp:LinkButton></td></tr>
    <tr><td><asp:HyperLink ID="hpr_recursos" runat="server"></asp:HyperLink></td></tr>
    <tr><td><div id="frmContenido" runat="server"></div></td></tr>
    <tr><td><iframe id="ifrContenido" runat="server" frameborder="0"></iframe></td></tr>
  </table>
</asp:Content>
