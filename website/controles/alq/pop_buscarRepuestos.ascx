<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_buscarRepuestos.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_buscarRepuestos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_Repuestos" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_busqRepuestos" runat="server" SkinID="Buscar" /></td></tr>
</table>
