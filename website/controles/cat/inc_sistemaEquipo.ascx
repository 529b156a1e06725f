<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_sistemaEquipo.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_sistemaEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_sistema" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><asp:GridView ID="grd_sistemas" runat="server"></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
