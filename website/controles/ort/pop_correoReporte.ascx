<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_pop_correoReporte.aspx.vb" Inherits="website.samm_componentes.controles_ort_pop_correoReporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_comentario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:CheckBox ID="chk_adjuntar" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_reportes" runat="server" /></td></tr>
  <tr><td><div id="div_envios" runat="server"></div></td></tr>
  <tr><td><div id="div_correos" runat="server"></div></td></tr>
  <tr><td><asp:DataList ID="dtl_correos" runat="server"><ItemTemplate><asp:Label ID="lbl_correo" runat="server"></asp:Label> <asp:Label ID="lbl_tipodestinatario" runat="server"></asp:Label> <div id="tbl_correos" runat="server"></div></ItemTemplate></asp:DataList></td></tr>
  <tr><td><asp:TextBox ID="txt_correosAlternativos" runat="server" /></td></tr>
  <tr><td><asp:RegularExpressionValidator ID="rev_correosAlternativos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correosAlternativos"></asp:RegularExpressionValidator></td></tr>
  <tr><td><asp:Label ID="lbl_info" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_error" runat="server"></asp:Label></td></tr>
</table>
