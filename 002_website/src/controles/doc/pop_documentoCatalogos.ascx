<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_documentoCatalogos.ascx.vb" Inherits="website.samm_componentes.controles_gas_pop_documentoCatalogos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblDocumentos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grvCatalogos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /> <asp:Label ID="lblId" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lblDocCreado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblNoDoc" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
