<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_pop_eliminarVisita.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_eliminarVisita" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_confirmar" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
</table>
