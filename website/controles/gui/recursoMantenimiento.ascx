<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gui_recursoMantenimiento.ascx.vb" Inherits="website.samm_componentes.controles_gui_recursoMantenimiento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_archivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="ddl_archivo" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_archivo" runat="server" Display="Dynamic" Text="*" ControlToValidate="ddl_archivo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_clave" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_clave" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_clave" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_clave"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valor" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbCancelar" runat="server" SkinID="Cancelar" /></td></tr>
</table>
