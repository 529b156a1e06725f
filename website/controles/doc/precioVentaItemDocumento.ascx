<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_precioVentaItemDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_precioVentaItemDocumento" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Image ID="img_textos" runat="server" /></td></tr>
  <tr><td><div id="divPrecioVentaItemDocumento" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grvPrecioVentaItemDocumento" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_precio" runat="server"></asp:Label> <asp:HiddenField ID="hdd_item" runat="server" /> <asp:HiddenField ID="hdd_vlrbase" runat="server" /> <asp:Label ID="lbl_porcenLista" runat="server"></asp:Label> <asp:HiddenField ID="hdd_porcenLista" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
