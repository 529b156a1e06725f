<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gen_inc_familia.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_familia" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:UpdatePanel ID="upArbol" runat="server" UpdateMode="Conditional"><ContentTemplate><asp:TreeView ID="trv" runat="server"></asp:TreeView></ContentTemplate></asp:UpdatePanel></td></tr>
</table>
