<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_inc_estadosPerfil.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_estadosPerfil" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_perfiles" runat="server" SkinID="Configurar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_tipoDocumento" runat="server" /></td></tr>
</table>
