<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_documentoCatalogos.ascx.vb" Inherits="website.samm_componentes.controles_gas_pop_documentoCatalogos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblDocumentos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grvCatalogos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /> <asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="catalogo_codigo" HeaderText="Código" /><asp:BoundField DataField="Catalogo" HeaderText="Catálogo" /><asp:BoundField DataField="cat_subtipoCatalogo_subtipoCatalogo" HeaderText="Subtipo" /><asp:BoundField DataField="precioVenta" HeaderText="Precio" /><asp:BoundField DataField="documentos" HeaderText="Documentos" HtmlEncode="false" /></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lblDocCreado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblNoDoc" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
