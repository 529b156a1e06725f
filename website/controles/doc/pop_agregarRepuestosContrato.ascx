<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_agregarRepuestosContrato.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_agregarRepuestosContrato" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="div_contratos" runat="server"></div></td></tr>
  <tr><td><asp:TreeView ID="trv_contratos" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregarContrato" runat="server" SkinID="Agregar" /></td></tr>
</table>
