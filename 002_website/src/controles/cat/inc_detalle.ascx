<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_detalle.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_detalle" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_repuesto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_repuestos" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="gri_repuestos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidad" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsGrilla" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
