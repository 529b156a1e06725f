<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/forms_doc_incentivos.aspx.vb" Inherits="website.samm_web.forms_doc_incentivos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lblTitulo" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><asp:GridView ID="grvSoporte" runat="server" AutoGenerateColumns="False" ShowFooter="True"><Columns>
      <asp:BoundField DataField="codigo" />
      <asp:BoundField DataField="catalogo" />
      <asp:BoundField DataField="planeado" />
      <asp:TemplateField><ItemTemplate><asp:TextBox ID="txtCantidad" runat="server" Text='<%# Eval("planeadoItem") %>' /></ItemTemplate></asp:TemplateField>
      <asp:BoundField DataField="mes" />
      <asp:BoundField DataField="tecnico" />
      <asp:BoundField DataField="nombre" />
      <asp:BoundField DataField="tiempo" NullDisplayText="0" />
    </Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
