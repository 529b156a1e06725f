<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_equiposPreventivo.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_equipospreventivo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equiposSinAlquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grv_equiposSinAlquiler" runat="server"></asp:GridView></td></tr>
  <tr><td><asp:CheckBox ID="chk_asignar" runat="server" /></td></tr>
  <tr id="tr_contratos" runat="server">
    <td>
      <asp:DropDownList ID="drp_contratos" runat="server"></asp:DropDownList>
      <samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
