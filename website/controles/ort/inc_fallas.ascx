<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ort_inc_fallas.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_fallas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBox ID="chb_fallas" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Panel ID="pnl_fallas" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:TreeView ID="trv_fallas" runat="server" ShowCheckBoxes="All"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
