<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_pop_aplicarTodos.ascx.vb" Inherits="website.samm_componentes.controles_cat_pop_aplicarTodos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
