<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_agregarTempario.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_agregarTempario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="div_trvDetalleTempario" runat="server"></div></td></tr>
  <tr><td><asp:TreeView ID="trv_detalleTempario" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregarTempario" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
