<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_reporteMasivo.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_reporteMasivo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tusuario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_usuario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tavance" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_avance" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_resultado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hyp_descargaZip" runat="server"></asp:HyperLink></td></tr>
  <tr><td><samm:BotonImagen ID="bti_ejecutarReporte" runat="server" SkinID="Reportes" /></td></tr>
  <tr><td><asp:LinkButton ID="btn_cancelar" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:LinkButton ID="btn_cargarGrilla" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:Label ID="lbl_grilla" runat="server"></asp:Label></td></tr>
</table>
