<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_opciones.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_opciones" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_importarOpcionAtributoDependiente" runat="server" SkinID="Importar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_opcionAtributo" runat="server" /></td></tr>
</table>
