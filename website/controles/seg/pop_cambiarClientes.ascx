<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_cambiarClientes.ascx.vb" Inherits="website.samm_componentes.controles_seg_pop_cambiarClientes" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr id="tr_bus_usuario" runat="server">
    <td>
      <asp:Label ID="lbl_empresa" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" />
    </td>
  </tr>
  <tr id="tr_accion" runat="server">
    <td>
      <samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" />
      <asp:HyperLink ID="hy_usuario" runat="server"></asp:HyperLink>
    </td>
  </tr>
  <tr id="tr_botAct" runat="server"><td><asp:Label ID="lblMensajeAct" runat="server"></asp:Label></td></tr>
</table>
