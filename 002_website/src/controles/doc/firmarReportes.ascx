<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_firmarReportes.ascx.vb" Inherits="website.samm_componentes.controles_doc_firmarReportes" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Literal ID="litScripts" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_atras" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_reportes" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:HyperLink ID="hyp_reporte" runat="server"></asp:HyperLink> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr id="tr_worpace" runat="server">
    <td>
      <asp:Button ID="btn_limpiarfirma" runat="server" />
      <asp:ValidationSummary ID="vls_login" runat="server" />
      <input id="hdd_image" runat="server" type="hidden" />
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
