<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gui_pop_migrarRecursos.ascx.vb" Inherits="website.samm_componentes.controles_gui_pop_migrarRecursos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_migracion" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_instruccionesMigracion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:FileUpload ID="ful_migracion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoMigracion" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aplicarMigracion" runat="server" SkinID="Aplicar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_cancelarMigracion" runat="server" SkinID="Cancelar" /></td></tr>
</table>
