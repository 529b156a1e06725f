<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cargarAyuda.ascx.vb" Inherits="website.samm_componentes.controles_gui_pop_cargarAyuda" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr id="trCargar" runat="server">
    <td>
      <asp:FileUpload ID="fulNuevoArchivo" runat="server" />
      <samm:BotonImagen ID="ibtAceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:GridView ID="grvArchivos" runat="server"></asp:GridView>
    </td>
  </tr>
</table>
