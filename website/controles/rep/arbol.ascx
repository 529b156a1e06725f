<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_rep_arbol.ascx.vb" Inherits="website.samm_controles.controles_rep_arbol" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="div_arbol" runat="server"></div></td></tr>
  <tr><td><asp:TreeView ID="trv_reportes" runat="server"></asp:TreeView></td></tr>
  <tr><td><asp:LinkButton ID="btn_exportar" runat="server"></asp:LinkButton></td></tr>
</table>
