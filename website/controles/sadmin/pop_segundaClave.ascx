<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_segundaClave.ascx.vb" Inherits="website.samm_componentes.controles_pop_segundaClave" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_clave" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_clave" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_clave" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_clave"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
