<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_produccion.ascx.vb" Inherits="website.samm_componentes.controles_inc_produccion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_contrato" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDesde" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ini" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHasta" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fin" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:GridView ID="grd_produccion_equipo" runat="server"></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
