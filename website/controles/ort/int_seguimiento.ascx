<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ort_int_seguimiento.ascx.vb" Inherits="website.samm_componentes.controles_ort_int_seguimiento" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_documento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBoxList ID="chbValores" runat="server" AutoPostBack="true"></asp:CheckBoxList></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server"></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
</table>
