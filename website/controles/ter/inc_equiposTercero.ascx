<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ter_inc_equiposTercero.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_equiposTercero" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipo_serial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_equipo_serial" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo_equipo" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipoPadre" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipoPadre" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_subtipocatalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipocatalogo" a_str_tabla="cat_subTipoCatalogo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_buscar" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_equipos" runat="server" /></td></tr>
</table>
