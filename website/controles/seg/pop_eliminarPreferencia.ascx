<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/eliminarPreferencia.ascx.vb" Inherits="website.samm_componentes.controles_seg_pop_eliminarPreferencia" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="divModal" runat="server"></div></td></tr>
  <tr><td><asp:Panel ID="pnl_control" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_empresa" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HiddenField ID="hdd_tbl_posX" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_tbl_posY" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_tbl_visible" runat="server" /></td></tr>
</table>
