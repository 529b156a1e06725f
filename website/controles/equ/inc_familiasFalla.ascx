<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/familiasFalla.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_familiasFalla" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btn_importar" runat="server" SkinID="Importar" /></td></tr>
  <tr><td><asp:TreeView ID="trv_familia" runat="server" ShowCheckBoxes="All"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
