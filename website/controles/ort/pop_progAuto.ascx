<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_pop_progAuto.ascx.vb" Inherits="website.samm_componentes.controles_ort_pop_progAuto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="busOts" a_str_tabla="doc_documento.ot" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busTecnico" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtDuracion" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chkDuracionPorOT" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtDuracion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="Label5" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecDesde" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecHasta" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chkFechaLimitePorOt" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" OnClick="imbAceptar_Click" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_cruces" runat="server"></asp:GridView></td></tr>
</table>
