<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_inc_afiliarEquipos.ascx.vb" Inherits="website.samm_componentes.controles_alq_inc_afiliarEquipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_afilacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_opcionafiliacion" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_numEquipos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_modelo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_modelo" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipos" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_crearOT" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_equiposAfiliados" runat="server"></asp:Label></td></tr>
  <tr><td><div id="div_equipos" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grv_equipos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate>
      <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_idEquipo" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_equipo" runat="server" Text='<%# Eval("equ_equipo_equipo") %>'></asp:Label>
      <asp:Label ID="lbl_serial" runat="server" Text='<%# Eval("equ_equipo_equipo_serial") %>'></asp:Label>
      <asp:Label ID="lbl_familia" runat="server"></asp:Label>
      <asp:GridView ID="grv_tarifas" runat="server"></asp:GridView>
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><div id="div_equiposSinAlquiler" runat="server"></div></td></tr>
  <tr><td><asp:Label ID="lbl_equiposSinAlquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaEntrega" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaEntrega" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grv_equiposSinAlquiler" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
      <asp:CheckBox ID="chb_seleccionar" runat="server" />
      <asp:Label ID="lbl_idEquipo" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_idCatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_Equipo" runat="server" Text='<%# Eval("equipo") %>'></asp:Label>
      <asp:Label ID="lbl_serial" runat="server" Text='<%# Eval("equipo_serial") %>'></asp:Label>
      <asp:Label ID="lbl_estado" runat="server" Text='<%# Eval("estado") %>'></asp:Label>
      <asp:Label ID="lbl_ubicacion" runat="server" Text='<%# Eval("ubicacion") %>'></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:Label ID="lbl_horometro" runat="server"></asp:Label> <asp:TextBox ID="txt_horometro" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" TargetControlID="txt_horometro" FilterType="Numbers, Custom" />
      <asp:Label ID="lbl_idpadre" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_padreALQ" a_str_tabla="equ_equipo" runat="server" />
      <asp:Label ID="lbl_tipotarifa" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_tipotarifa" a_str_tabla="alq_tipotarifa" OnSeleccionar="s_seleccionartipotarifa" runat="server" />
      <asp:Label ID="lbl_tarifas" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_tarifas" a_str_tabla="doc_itemDocumento" OnSeleccionar="s_seleccionartarifa" runat="server" />
      <asp:Label ID="lbl_horas" runat="server"></asp:Label> <asp:TextBox ID="txt_horas" runat="server" />
      <asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="true" OnRowDeleting="s_tarifasEliminar"></asp:GridView>
      <asp:CheckBox ID="chk_movercomponentes" runat="server" />
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
