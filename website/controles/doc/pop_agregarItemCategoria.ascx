<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/agregarItemCategoria.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_agregarItemCategoria" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_itemDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_itemDocumento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_itemDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_itemDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_id_itemDocumento_superior" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_itemDocumento_superior" a_str_tabla="doc_itemDocumento" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
