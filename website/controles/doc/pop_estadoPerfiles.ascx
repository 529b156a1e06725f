<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_estadoPerfiles.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_estadoPerfiles" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBoxList ID="cbl_estados" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
