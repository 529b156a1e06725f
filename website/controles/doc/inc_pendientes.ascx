<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_pendientes.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_pendientes" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_modelo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_modelos" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busCatalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busTipoDocumento" a_str_tabla="doc_tipoDocumento" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="ValidationSummary1" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grvElementos" runat="server" AutoGenerateColumns="False">
    <Columns>
      <asp:TemplateField><ItemTemplate><samm:BotonImagen ID="imbEliminar" runat="server" SkinID="Eliminar" CommandName="Delete" CausesValidation="false" /> <asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:BoundField DataField="doc_tipodocumento_tipodocumento" HeaderText="Documento" />
      <asp:BoundField DataField="codigo" HeaderText="Código" />
      <asp:BoundField DataField="cat_catalogo_catalogo" HeaderText="Catálogo" />
      <asp:BoundField DataField="cat_tipoCatalogo_tipocatalogo" HeaderText="Tipo" />
      <asp:TemplateField HeaderText="Cantidad"><ItemTemplate><asp:TextBox ID="txtCantidad" runat="server" Text='<%# Eval("cantidad") %>' /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Clasificación"><ItemTemplate><asp:DropDownList ID="drp_clasificacion" runat="server" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Descripción"><ItemTemplate><asp:TextBox ID="txt_descripcion" runat="server" Text='<%# Eval("pendienteDocumento") %>' /></ItemTemplate></asp:TemplateField>
      <asp:BoundField DataField="uso" HeaderText="Uso" HtmlEncode="false" />
    </Columns>
  </asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btiGuardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
