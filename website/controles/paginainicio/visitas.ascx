<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_visitas.ascx.vb" Inherits="website.samm_componentes.controles_visitas" %>
<%-- Bloque de inicio "visitas": filtro por tipo de contrato, cliente y fechas; visitas agrupadas por semana, cliente o zona (grd_link). --%>
<table id="tbl_filtro" runat="server" border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_contratos" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_tipocontrato" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_clientes" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_desde" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_general_fechaAvanzada ID="fec_buscarDesde" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_vista" runat="server" CssClass="lbl"></asp:Label></td><td><asp:DropDownList ID="drp_vistas" runat="server" CssClass="drp"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_hasta" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_general_fechaAvanzada ID="fec_buscarHasta" runat="server" /></td></tr>
  <tr><td></td><td><samm:BotonImagen ID="bti_filtro" runat="server" SkinID="Buscar" CausesValidation="false" /></td></tr>
</table>
<samm:controles_generales_tabs ID="tbp" runat="server" />
<asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="true" ShowHeader="false" GridLines="None"></asp:GridView>
