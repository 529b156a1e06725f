<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_alq_pop_sucursal.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_sucursal" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardarSucursal" runat="server" SkinID="Guardar" /></td></tr>
</table>
