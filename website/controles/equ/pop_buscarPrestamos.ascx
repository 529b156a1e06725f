<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_buscarPrestamos.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_buscarPrestamos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblmodelo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busModelo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblTecnico" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busTecnico" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estado" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estado" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_serial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_serial" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaPrestamo_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaPrestamo_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaPrestamo_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaPrestamo_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaPrestamo_ff_bus" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
