<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ter_inc_sucursalesContactos.vb" Inherits="website.samm_componentes.controles_ter_inc_sucursalesContactos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:TreeView ID="trv_sucursales" runat="server" ShowCheckBoxes="All"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
