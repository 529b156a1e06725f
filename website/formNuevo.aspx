<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_formularioNuevo.master" CodeBehind="~/samm_web/formNuevo.aspx.vb" Inherits="website.samm_web.forms_general_frm_nuevo" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:UpdateProgress ID="UpdateProgress1" runat="server"><ProgressTemplate></ProgressTemplate></asp:UpdateProgress></td></tr>
    <tr><td><asp:Panel ID="pnl_formulario" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Panel ID="pnl_formNoAjax" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Panel ID="Pnl_archivos" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:GridView ID="grv_docs" runat="server"></asp:GridView></td></tr>
  </table>
</asp:Content>
