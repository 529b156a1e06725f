<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc-pop-calcularInventario.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_calcularInventario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_inventario" runat="server"></asp:Panel></td></tr>
  <tr><td><div id="contenido_grilla" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grv_programacion" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidadPlaneado" runat="server" Text='<%# Eval("detalle") %>' /> <asp:Label ID="lbl_cantidadPlaneada" runat="server"></asp:Label> <asp:Label ID="lbl_cantidadAjuste" runat="server" Text='<%# Eval("cantidad_ajuste") %>'></asp:Label> <asp:Label ID="lbl_existencia" runat="server"></asp:Label> <asp:Label ID="lbl_bodega" runat="server"></asp:Label> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_id_catalogo" runat="server" Text='<%# Eval("id_catalogo") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_id_bodega" runat="server" Text='<%# Eval("id_bodega") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_conteoPrevio" runat="server" Text='<%# Eval("detalle") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
