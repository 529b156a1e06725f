<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_herramientasPrestamo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_herramientasPrestamo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_herramientas" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_herramientas" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_devolver" runat="server" SkinID="Devolver" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_devolverTodos" runat="server" SkinID="Devolver" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_herramientas" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
