<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_inc_usuarioGenerarClave.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_usuarioGenerarClave" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_correo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_correo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_correo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_contraseña" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contraseña" runat="server" /></td></tr>
  <tr><td><asp:RegularExpressionValidator ID="revContrasenaSegura" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contraseña"></asp:RegularExpressionValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvContrasena" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contraseña"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_confirmarContraseña" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_confirmarContraseña" runat="server" /></td></tr>
  <tr><td><asp:CompareValidator ID="cmv_contraseña" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contraseña" ControlToCompare="txt_confirmarContraseña"></asp:CompareValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvConfirmar" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_confirmarContraseña"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsCambio" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_guardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_contraseñaAleatoria" runat="server" CausesValidation="false" SkinID="Generar" /></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
</table>
