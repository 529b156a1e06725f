<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_gen_pop_logoEmpresa.ascx.vb" Inherits="website.samm_componentes.controles_gen_pop_logoEmpresa" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_logo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:FileUpload ID="flu_logo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_logoReporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:FileUpload ID="flu_logoReporte" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_cache" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
