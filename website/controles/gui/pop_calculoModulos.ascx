<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/calculoModulos.ascx.vb" Inherits="website.samm_componentes.controles_gui_pop_calculoModulos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBoxList ID="chek_modulos" runat="server"></asp:CheckBoxList></td></tr>
  <tr id="trCargar" runat="server">
    <td>
      <samm:BotonImagen ID="ibtAceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_valor" runat="server"></asp:Label>
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
