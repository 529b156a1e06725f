<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_sucursales.ascx.vb" Inherits="website.samm_componentes.controles_cnt_inc_sucursales" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_sucursal" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:TextBox ID="txt_visita" runat="server" /> <asp:TextBox ID="txt_servicio" runat="server" /> <asp:TextBox ID="txt_presupuesto" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls" runat="server" /></td></tr>
</table>
