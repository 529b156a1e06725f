<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_subTipoDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_subTipoDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_estados" runat="server" SkinID="Estados" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_listaAtributos" runat="server" SkinID="Configurar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_mostrarSub" runat="server" SkinID="Mostrar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_prioridad" runat="server" SkinID="Configurar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_subTipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
