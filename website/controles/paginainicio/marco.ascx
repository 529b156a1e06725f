<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/marco.ascx.vb" Inherits="website.samm_componentes.controles_paginaInicio_marco" %>
<%-- Marco de un bloque de inicio: título, enlaces buscar/nuevo y el control del bloque (genérico: hm; si no, ~/controles/paginainicio/<nombreControl>.ascx dentro de pnl) --%>
<table id="tbl_colorFondo" runat="server" class="tbl_marco" border="0" cellpadding="2" cellspacing="0" width="100%">
  <tr>
    <td><asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_tituloResaltado"></asp:Label></td>
    <td style="text-align:right;white-space:nowrap">
      <asp:HyperLink ID="lnkBuscar" runat="server" CssClass="lnk">Buscar</asp:HyperLink>
      <asp:HyperLink ID="lnkNuevo" runat="server" CssClass="lnk">Nuevo</asp:HyperLink>
      <asp:Image ID="imgMinimizar" runat="server" ImageUrl="~/images/home/bt_minimizara.png" />
    </td>
  </tr>
  <tr>
    <td colspan="2" style="background-color:#ffffff">
      <asp:Panel ID="pnl" runat="server">
        <samm:controles_home ID="hm" runat="server" />
      </asp:Panel>
    </td>
  </tr>
</table>
