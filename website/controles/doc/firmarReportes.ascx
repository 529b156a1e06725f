<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_firmarReportes.ascx.vb" Inherits="website.samm_componentes.controles_doc_firmarReportes" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Literal ID="litScripts" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_atras" runat="server" SkinID="Anterior" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_reportes" runat="server" AutoGenerateColumns="False" AllowPaging="True"><Columns>
    <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label><asp:HyperLink ID="hyp_reporte" runat="server" Text='<%# Eval("reporteTecnico_codigo") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField>
    <asp:BoundField DataField="reporteTecnico" /><asp:BoundField DataField="fechaCreacion" />
  </Columns></asp:GridView></td></tr>
  <tr id="tr_worpace" runat="server">
    <td>
      <canvas class="lienzoFirma" width="500" height="200" style="border:1px solid #999999;background:#ffffff;touch-action:none"></canvas>
      <asp:Button ID="btn_limpiarfirma" runat="server" Text="Limpiar" CausesValidation="false" OnClientClick="limpiarFirma(); return false;" />
      <asp:ValidationSummary ID="vls_login" runat="server" />
      <input id="hdd_image" runat="server" type="hidden" />
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
    </td>
  </tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
