<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/external.aspx.vb" Inherits="website.samm_web.external" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><iframe id="ifr_general" runat="server" frameborder="0"></iframe></td></tr>
    <tr><td><div id="pnl_sinUrl" runat="server"></div></td></tr>
    <tr><td><h3 id="h_mensaje" runat="server"></h3></td></tr>
    <tr><td><p id="p_mensaje" runat="server"></p></td></tr>
  </table>
</asp:Content>
