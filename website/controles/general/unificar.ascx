<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/unificar.ascx.vb" Inherits="website.samm_controles.controles_general_unificar" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_origen" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_destino" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_Origen" runat="server" /></td></tr>
  <tr><td><asp:Image ID="img_flecha" runat="server" /></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_Destino" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_eliminarOrigen" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_copiarArchivos" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_respuesta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="vls_unificar" runat="server" /></td></tr>
</table>
