<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/frm_rep_pbi.aspx.vb" Inherits="website.samm_web.frm_rep_pbi" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><div id="pnl_embed" runat="server"></div></td></tr>
    <tr><td><asp:HiddenField ID="hdn_embedUrl" runat="server" /></td></tr>
    <tr><td><asp:HiddenField ID="hdn_embedToken" runat="server" /></td></tr>
    <tr><td><asp:HiddenField ID="hdn_reportId" runat="server" /></td></tr>
    <tr><td><iframe id="ifr_general" runat="server" frameborder="0"></iframe></td></tr>
    <tr><td><div id="pnl_sinUrl" runat="server"></div></td></tr>
    <tr><td><h3 id="h_mensaje" runat="server"></h3></td></tr>
    <tr><td><p id="p_mensaje" runat="server"></p></td></tr>
  </table>
</asp:Content>
