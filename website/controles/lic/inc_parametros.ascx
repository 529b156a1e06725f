<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/parametros.ascx.vb" Inherits="website.samm_componentes.controles_lic_inc_parametros" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grvValores" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Visible="false" Text='<%# Eval("id") %>'></asp:Label><asp:Label ID="lbl_parametro" runat="server" Text='<%# Eval("parametro") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:TextBox ID="txtValor" runat="server" Text='<%# Eval("valor") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chk_esParteSerial" runat="server" Checked='<%# Eval("esparte").Equals(True) %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
