<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_asociarDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_asociarDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_filtros" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:CheckBox ID="chb_cliente" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_sucursal" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_equipo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_padre" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_padre" a_str_tabla="doc_documento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_advertencia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Panel ID="pnl_sinCambioEstado" runat="server"></asp:Panel></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" CausesValidation="false" /></td></tr>
  <tr><td><asp:Panel ID="pnl_aceptar_cambiarEstado" runat="server"></asp:Panel></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar_cambiarEstado" runat="server" SkinID="Aceptar" CausesValidation="false" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
