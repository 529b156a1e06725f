<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_rep_pop_encpie.ascx.vb" Inherits="website.samm_componentes.controles_rep_pop_encpie" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_enc" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_encabezado" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_pie" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_pie" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensajeFInal" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hyp_link" runat="server"></asp:HyperLink></td></tr>
</table>
