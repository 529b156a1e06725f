<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_resumenRepuesto.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_resumenRepuesto" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
