<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_reorden.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_reorden" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_bodega" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:HiddenField ID="hdd_idCatalogo" runat="server" Value='<%# Eval("id_catalogo") %>' /> <asp:TextBox ID="txt_sugerido" runat="server" Text='<%# Eval("sugerir") %>' /> <asp:Label ID="lbl_catalogo" runat="server" Text='<%# Eval("catalogo") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
