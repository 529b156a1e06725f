<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/buscarOT.ascx.vb" Inherits="website.samm_componentes.controles_doc_buscarOT" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_id_tercero_cliente" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_departamento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_departamento" a_str_tabla="ort_departamentoSolicitud" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoServicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_contrato" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_contrato" a_str_tabla="cnt_contrato" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estados" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estados" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Lbl_subOT" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="Bus_subOT" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_proveedor" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_proveedor" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_usuarioAsignado" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuarioAsignado" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_siguiente" runat="server" SkinID="Siguiente" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_seleccionarTODO" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_numEquipos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drpNumeroRegistros" runat="server" AutoPostBack="true"><asp:ListItem Value="10">10</asp:ListItem><asp:ListItem Value="50">50</asp:ListItem><asp:ListItem Value="100">100</asp:ListItem><asp:ListItem Value="500">500</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td><asp:GridView ID="grd_ot" runat="server" AutoGenerateColumns="False" AllowPaging="True"><Columns>
    <asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField>
    <asp:BoundField DataField="prefijo" /><asp:BoundField DataField="numero" /><asp:BoundField DataField="fecha_fh" /><asp:BoundField DataField="tipoServicio" /><asp:BoundField DataField="estadoTipoDocumento" />
    <asp:BoundField DataField="sucursal" /><asp:BoundField DataField="contrato" /><asp:BoundField DataField="zona" /><asp:BoundField DataField="tercero_cliente" />
  </Columns></asp:GridView></td></tr>
</table>
