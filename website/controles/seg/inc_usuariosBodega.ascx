<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_inc_usuariosBodega.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_usuariosBodega" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_bodegas" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chk_asignada" runat="server" /> <samm:BotonImagen ID="imb_sugerir" runat="server" SkinID="Aceptar" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
