<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_usuariosBodega.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_usuariosBodega" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_usuarios" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_usuarioBodega" runat="server"></asp:GridView></td></tr>
</table>
