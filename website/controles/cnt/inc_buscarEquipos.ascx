<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_inc_buscarEquipos.ascx.vb" Inherits="website.samm_componentes.controles_cnt_inc_buscarEquipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_atras" runat="server" SkinID="Anterior" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_siguiente" runat="server" SkinID="Siguiente" /></td></tr>
  <tr><td><asp:Panel ID="Panel1" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_contrato" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_contrato" a_str_tabla="cnt_contrato" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_familia" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_modelo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_version" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_version" a_str_tabla="cat_versionEquipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_serial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_serial" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_garantia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl" runat="server"><asp:ListItem Value="s">s</asp:ListItem><asp:ListItem Value="g">g</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_id_estadoEquipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoEquipo" a_str_tabla="equ_estadoEquipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero_servicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_servicio" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_comprador" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_comprador" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_reporte" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_centroCosto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_centroCosto" a_str_tabla="doc_centroCosto" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_buscar" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><asp:Panel ID="pnl_grilla" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_numEquipos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drpNumeroRegistros" runat="server" AutoPostBack="true"><asp:ListItem Value="10">10</asp:ListItem><asp:ListItem Value="50">50</asp:ListItem><asp:ListItem Value="100">100</asp:ListItem><asp:ListItem Value="500">500</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td><asp:GridView ID="grd_equipo" runat="server" AutoGenerateColumns="False" AllowPaging="True"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="equipo" /><asp:BoundField DataField="serial" /><asp:BoundField DataField="tercero" /></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
</table>
