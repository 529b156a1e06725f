<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gas_pop_legalizar.ascx.vb" Inherits="website.samm_componentes.controles_gas_pop_legalizar" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
</table>
