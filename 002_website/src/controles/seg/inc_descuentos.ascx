<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_inc_descuentos.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_descuentos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_comision" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:TextBox ID="txt_minimo" runat="server" /> <asp:TextBox ID="txt_maximo" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
