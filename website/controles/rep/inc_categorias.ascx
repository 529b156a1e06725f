<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/rep_inc_categorias.ascx.vb" Inherits="website.samm_componentes.controles_rep_inc_categorias" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_ruta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TreeView ID="trv_categorias" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
