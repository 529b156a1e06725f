<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_informeCliente.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_informeCliente" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_trabajos" runat="server" Text="<%$ Resources:res_campoGrilla,doc_documento_ot_trabajos %>"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_restaurar1" runat="server" SkinID="Restaurar" /></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="tex_trabajos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_compromisos" runat="server" Text="<%$ Resources:res_campoGrilla,doc_documento_ot_compromisos %>"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_restaurar2" runat="server" SkinID="Restaurar" /></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="tex_compromisos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_recomendaciones" runat="server" Text="<%$ Resources:res_campoGrilla,doc_documento_ot_recomendaciones %>"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_restaurar3" runat="server" SkinID="Restaurar" /></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="tex_recomendaciones" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
