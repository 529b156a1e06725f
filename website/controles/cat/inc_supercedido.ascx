<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_supercedido.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_supercedido" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_supercedido" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_nuevo_supercedido" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar_supercedido" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_supercedidos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_supercede" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_nuevo_supercede" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar_supercede" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_supercede" runat="server" /></td></tr>
</table>
