<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_versiones.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_versiones" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_equipos" runat="server" SkinID="Mostrar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiActualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiCompartir" runat="server" SkinID="Compartir" /></td></tr>
  <tr><td><uc:controles_grilla ID="grd_version" runat="server" /></td></tr>
</table>
