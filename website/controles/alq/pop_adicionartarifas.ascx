<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_adicionartarifas.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_adicionartarifas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tarifa" runat="server"></asp:Label></td><td><uc:controles_busquedaAvanzada ID="bus_tarifa" a_str_tabla="cat_catalogo.otro" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipotarifa" runat="server"></asp:Label></td><td><uc:controles_busquedaAvanzada ID="bus_tipotarifa" a_str_tabla="alq_tipotarifa" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_horas" runat="server"></asp:Label></td><td><asp:TextBox ID="txt_horas" runat="server" Text="0" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadincluida" runat="server"></asp:Label></td><td><asp:TextBox ID="txt_cantidadincluida" runat="server" Text="0" /></td></tr>
  <tr><td colspan="2"><asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje"></asp:Label></td></tr>
  <tr><td colspan="2"><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
