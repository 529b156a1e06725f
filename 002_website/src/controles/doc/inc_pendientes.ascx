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
  <tr><td><asp:GridView ID="grvElementos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:DropDownList ID="drp_clasificacion" runat="server" /> <asp:Label ID="lblId" runat="server"></asp:Label> <asp:TextBox ID="txtCantidad" runat="server" /> <asp:TextBox ID="txt_descripcion" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btiGuardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
