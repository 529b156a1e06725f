<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_detalle.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_detalle" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_repuesto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_repuestos" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="gri_repuestos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cat_detallerepuesto_id_catalogo_repuesto_hijo %>"><ItemTemplate><%# DataBinder.GetPropertyValue(Container.DataItem, "cat_catalogo.repuesto_hijo_catalogo.repuesto") %></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cat_catalogo_catalogo_codigo %>"><ItemTemplate><%# DataBinder.GetPropertyValue(Container.DataItem, "cat_catalogo_repuesto_hijo_catalogo_codigo") %></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cat_catalogo_codigoinventario %>"><ItemTemplate><%# DataBinder.GetPropertyValue(Container.DataItem, "cat_catalogo_repuesto_hijo_codigoInventario") %></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cat_detallerepuesto_cantidad %>"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' /><asp:RequiredFieldValidator ID="rfv_cantidad" runat="server" ControlToValidate="txt_cantidad" Display="Dynamic" Text="*" ValidationGroup="grilla"></asp:RequiredFieldValidator></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsGrilla" runat="server" ValidationGroup="grilla" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" ValidationGroup="grilla" /></td></tr>
</table>
