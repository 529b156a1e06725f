<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_asignaTempario.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_asignaTempario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:CheckBoxList ID="cbl_" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
