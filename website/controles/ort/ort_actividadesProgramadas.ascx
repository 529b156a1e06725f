<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_ort_actividadesProgramadas.ascx.vb" Inherits="website.samm_componentes.controles_ort_ort_actividadesProgramadas" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_nueActividad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:LinkButton ID="bti_actualizar" runat="server"></asp:LinkButton></td></tr>
  <tr><td><div id="Div1" runat="server"></div></td></tr>
  <tr><td><asp:TreeView ID="trv_items" runat="server"></asp:TreeView></td></tr>
  <tr><td><asp:HiddenField ID="hdd_actividadDefectoID" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_actividadDefecto" runat="server"></asp:Label></td></tr>
</table>
