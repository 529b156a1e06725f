<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_rep_pop_indicador.ascx.vb" Inherits="website.samm_componentes.controles_rep_pop_indicador" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_indicador" runat="server" Text="res_campoGrilla,rep_indicador_indicador"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_indicador" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_indicador" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_indicador"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_indicadorcodigo" runat="server" Text="res_campoGrilla,rep_indicador_indicador_codigo"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_indicadorcodigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Lbl_titulo" runat="server" Text="res_campoGrilla,rep_indicador_titulo"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="Txt_titulo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server" Text="res_campoGrilla,rep_indicador_descripcion"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descripcion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Lbl_cabecera" runat="server" Text="res_campoGrilla,rep_indicador_cabecera"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="Txt_cabecera" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
