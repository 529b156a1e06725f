<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_repuestos.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_repuestos" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_repuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fechadespacho" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fechadesvolucion" runat="server" /></td></tr>
  <tr><td><asp:Button ID="CreaRepuesto" runat="server" /></td></tr>
</table>
