<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ter_inc_contactosSucursalesIn.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_contactosSucursalesIn" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_contactos" a_str_tabla="ter_contacto" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_contactos" runat="server" /></td></tr>
</table>
