<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_subDocumentos.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_subDocumentos" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estado" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_estado" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DataList ID="dtl_tipos" runat="server"><ItemTemplate><asp:GridView ID="grv_docs" runat="server"></asp:GridView></ItemTemplate></asp:DataList></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:LinkButton ID="lnk_select" runat="server"></asp:LinkButton></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_itemDochijos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_itemDocHermanas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grv_docHermanas" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:LinkButton ID="lnk_select" runat="server"></asp:LinkButton></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
