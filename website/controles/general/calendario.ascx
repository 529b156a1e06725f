<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/calendario.ascx.vb" Inherits="website.controles_general_calendario" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:DropDownList ID="drpMes" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:DropDownList ID="drpAño" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:Calendar ID="cld_1" runat="server"></asp:Calendar></td></tr>
  <tr><td><asp:Calendar ID="cld_2" runat="server"></asp:Calendar></td></tr>
  <tr><td><asp:Calendar ID="cld_3" runat="server"></asp:Calendar></td></tr>
  <tr><td><asp:Calendar ID="cld_4" runat="server"></asp:Calendar></td></tr>
</table>
