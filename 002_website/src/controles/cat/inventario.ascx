<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/cat_inventario.ascx.vb" Inherits="website.samm_controles.controles_cat_inventario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_inventario" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:TextBox ID="txt_existenciamin" runat="server" /> <asp:TextBox ID="txt_existenciamax" runat="server" /> <asp:TextBox ID="txt_localizacion" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:GridView ID="grd_movimiento" runat="server"></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
