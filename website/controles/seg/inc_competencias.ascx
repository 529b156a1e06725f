<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_competencias.ascx.vb" Inherits="website.samm_componentes.controles_seguridad_inc_competencias" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_equipoServicio" runat="server"></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
