<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_atributosModelo.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_atributosModelo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_configurarAtributos" runat="server" SkinID="Configurar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_valoresDefecto" runat="server" SkinID="Configurar" /></td></tr>
  <tr><td><asp:TreeView ID="trv_atributos" runat="server" ShowCheckBoxes="Leaf"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
