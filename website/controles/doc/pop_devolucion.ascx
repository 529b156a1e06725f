<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_devolucion.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_devolucion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:TreeView ID="trv_items" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agegarItems" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" /> <asp:DropDownList ID="drp_bodega" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
