<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/doc_localizacion.aspx.vb" Inherits="website.samm_web.forms_doc_localizacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lblTitulo" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_ajustar" runat="server" SkinID="Aplicar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><asp:UpdatePanel ID="upd_panel" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><asp:GridView ID="grd_localizaciones" runat="server" AutoGenerateColumns="False" AllowPaging="True"><Columns>
      <asp:BoundField DataField="detalle" />
      <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' /></ItemTemplate></asp:TemplateField>
      <asp:BoundField DataField="existencia" /><asp:BoundField DataField="maxima" />
    </Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
