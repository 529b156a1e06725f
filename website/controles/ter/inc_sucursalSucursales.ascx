<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ter_sucursal.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_sucursalSucursales" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:TreeView ID="trv_sucursales" runat="server"></asp:TreeView></td></tr>
</table>
