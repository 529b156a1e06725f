<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_tecnicos.ascx.vb" Inherits="website.samm_componentes.controles_tecnicos" %>
<%-- Bloque de inicio "técnicos": programación de un técnico entre dos fechas; cada fila enlaza al reporte técnico (grd_link). --%>
<table id="tbl_filtro" runat="server" border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_usuario" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDesde" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_general_fechaAvanzada ID="fec_fechaDesde" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHasta" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_general_fechaAvanzada ID="fec_fechaHasta" runat="server" /></td></tr>
  <tr><td></td><td><samm:BotonImagen ID="bti_filtro" runat="server" SkinID="Buscar" CausesValidation="false" /></td></tr>
</table>
<samm:controles_generales_tabs ID="tbp" runat="server" />
<asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
  <Columns>
    <asp:HyperLinkField DataNavigateUrlFields="link" DataTextField="texto" ControlStyle-CssClass="lnk" />
    <asp:BoundField DataField="desde_fh" DataFormatString="{0:dd/MM/yyyy HH:mm}" />
  </Columns>
</asp:GridView>
