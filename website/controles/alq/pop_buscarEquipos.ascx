<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_buscarequipos.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_buscarequipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_Equipos" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_busqEquipos" runat="server" SkinID="Buscar" /></td></tr>
</table>
