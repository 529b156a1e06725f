<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_interfazNueva.master" CodeBehind="~/samm_web/frm_gen_registroEnvio.aspx.vb" Inherits="website.samm_web.frm_gen_registroEnvio" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_contenido" ContentPlaceHolderID="cph_contenido" runat="server">
</asp:Content>
