<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_inc_afiliarRepuestos.ascx.vb" Inherits="website.samm_componentes.controles_alq_inc_afiliarRepuestos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_afilacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_opcionafiliacion" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_numEquipos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chk_repuestosEquipo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_repuesto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_repuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_bodega" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_repuestosAfiliados" runat="server"></asp:Label></td></tr>
  <tr><td><div id="div_repuestos" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grv_repuestos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idcatalogo" runat="server" style="display:none" Text='<%# Eval("id_catalogo") %>'></asp:Label> <asp:Label ID="lbl_iditem" runat="server" style="display:none" Text='<%# Eval("id") %>'></asp:Label> <asp:Label ID="lbl_documentos" runat="server"></asp:Label> <asp:GridView ID="grv_tarifas" runat="server"></asp:GridView> <uc:controles_busquedaAvanzada ID="bus_tarifas" a_str_tabla="cat_tarifa" runat="server" /> <asp:Label ID="lbl_idRepuesto" runat="server"></asp:Label> <asp:Label ID="lbl_serial" runat="server"></asp:Label> <asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label> <asp:Label ID="bus_tipotarifa" runat="server"></asp:Label> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_repuestosSinAlquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaEntrega" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_entrega" runat="server" /></td></tr>
  <tr><td><div id="div_repuestosSinAlquiler" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grv_repuestonSinalquiler" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
      <asp:CheckBox ID="chb_seleccionar" runat="server" />
      <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_id_catalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_id_bodega" runat="server" Text='<%# Eval("id_bodega") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_idRepuesto" runat="server" Text='<%# Eval("catalogo_codigo") %>'></asp:Label>
      <asp:Label ID="lbl_repuesto" runat="server" Text='<%# Eval("catalogo") %>'></asp:Label>
      <asp:Label ID="lbl_serial" runat="server" Text='<%# Eval("bodega") %>'></asp:Label>
      <asp:TextBox ID="txt_cantidad" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:Label ID="lbl_tipotarifa" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_tipotarifa" a_str_tabla="alq_tipotarifa" runat="server" />
      <asp:Label ID="lbl_tarifas" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_tarifas" a_str_tabla="doc_itemDocumento" OnSeleccionar="s_seleccionartarifa" runat="server" />
      <asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="true" OnRowDeleting="s_tarifasEliminar"></asp:GridView>
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
