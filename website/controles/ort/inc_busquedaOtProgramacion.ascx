<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/busquedaOtProgramacion.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_busquedaOtProgramacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_depto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_depto" a_str_tabla="ort_departamentoSolicitud" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_reporte" runat="server" AutoPostBack="true"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_buscarFecha" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh_bus" runat="server" /></td></tr>
</table>
