<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_rep_pop_rdlReporte.ascx.vb" Inherits="website.samm_componentes.controles_rep_pop_rdlReporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_rdl" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hyp_rdl" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:Label ID="lbl_nuevoRdl" runat="server"></asp:Label></td></tr>
  <tr><td><asp:FileUpload ID="flu_nuevoRdl" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_subreportes" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:FileUpload ID="flu_nuevoSubRdl" runat="server" /> <asp:HiddenField ID="hdd_txt" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
