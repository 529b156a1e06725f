<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/motivoFestivo.ascx.vb" Inherits="website.samm_componentes.controles_gen_pop_motivoFestivo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:TextBox ID="txt_motivoFestivo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_quitar" runat="server" SkinID="Eliminar" /></td></tr>
</table>
