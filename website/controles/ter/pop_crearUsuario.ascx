<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/crearUsuario.ascx.vb" Inherits="website.samm_componentes.controles_ter_pop_crearUsuario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_login" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_login" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_login" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_login"></asp:RequiredFieldValidator></td></tr>
  <tr id="tr_perfil" runat="server">
    <td>
      <asp:Label ID="lbl_p" runat="server"></asp:Label>
      <asp:DropDownList ID="drp_perfil" runat="server"></asp:DropDownList>
    </td>
  </tr>
  <tr id="tr_contr" runat="server">
    <td>
      <asp:Label ID="lbl_contraseña" runat="server"></asp:Label>
      <asp:TextBox ID="txt_contraseña" runat="server" />
      <asp:RequiredFieldValidator ID="rfvContrasena" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contraseña"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr id="tr_confcontr" runat="server">
    <td>
      <asp:Label ID="lbl_confirmarContraseña" runat="server"></asp:Label>
      <asp:TextBox ID="txt_confirmarContraseña" runat="server" />
      <asp:CompareValidator ID="cmv_contraseña" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contraseña" ControlToCompare="txt_confirmarContraseña"></asp:CompareValidator>
      <asp:RequiredFieldValidator ID="rfvConfirmar" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_confirmarContraseña"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_email" runat="server"></asp:Label>
      <asp:TextBox ID="txt_email" runat="server" />
      <asp:Label ID="lbl_emailinfo" runat="server"></asp:Label>
      <asp:RequiredFieldValidator ID="rfv_email" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_email"></asp:RequiredFieldValidator>
      <asp:RegularExpressionValidator ID="rev_email" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_email" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"></asp:RegularExpressionValidator>
    </td>
  </tr>
  <tr id="tr_chk" runat="server">
    <td>
      <asp:Label ID="lbl_enviarCorreo" runat="server"></asp:Label>
      <asp:CheckBox ID="chb_enviarCorreo" runat="server" />
    </td>
  </tr>
  <tr id="tr_bot" runat="server">
    <td>
      <samm:BotonImagen ID="imb_aceptarLogin" runat="server" SkinID="Aceptar" />
      <asp:ValidationSummary ID="vls_login" runat="server" />
      <asp:Label ID="lblMensaje" runat="server"></asp:Label>
    </td>
  </tr>
  <tr id="tr_botAct" runat="server">
    <td>
      <samm:BotonImagen ID="imb_actualizarLogin" runat="server" SkinID="Actualizar" />
      <asp:Label ID="lblMensajeAct" runat="server"></asp:Label>
    </td>
  </tr>
</table>
