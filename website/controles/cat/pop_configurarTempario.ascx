<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/configurarTempario.ascx.vb" Inherits="website.samm_componentes.controles_cat_pop_configurarTempario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_equipoServicio" runat="server"></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
