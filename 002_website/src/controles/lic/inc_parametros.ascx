<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/parametros.ascx.vb" Inherits="website.samm_componentes.controles_lic_inc_parametros" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grvValores" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:TextBox ID="txtValor" runat="server" /> <asp:CheckBox ID="chk_esParteSerial" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
