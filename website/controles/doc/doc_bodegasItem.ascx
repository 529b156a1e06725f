<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_bodegasItem.ascx.vb" Inherits="website.samm_componentes.controles_doc_doc_bodegasItem" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_bodegas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_bodegas" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_bodegas" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_bodegas"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:GridView ID="grd_bodegas" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:DropDownList ID="drp_bodega" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vds" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
