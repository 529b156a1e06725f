<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gen_inc_actividades.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_actividades" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" AutoPostBack="true" OnCheckedChanged="chbl_todasActividades_SelectedIndexChanged" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_id_actividad" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_id_configuracionServicio" runat="server" Text="0" style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="cat_catalogo_actividad_catalogo_codigo" HeaderText="<%$ Resources:res_campoGrilla, cat_catalogo_catalogo_codigo %>" /><asp:BoundField DataField="catalogoActividad" HeaderText="<%$ Resources:res_campoGrilla, cat_catalogo_actividad_catalogo_actividad %>" /><asp:BoundField DataField="cat_catalogo_actividad_gen_familia_familia" HeaderText="<%$ Resources:res_campoGrilla, gen_familia_familia %>" /></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
