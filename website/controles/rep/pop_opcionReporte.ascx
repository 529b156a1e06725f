<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/rep_pop_opcionReporte.ascx.vb" Inherits="website.samm_componentes.controles_rep_pop_opcionReporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_opcionReporte" runat="server" Text="res_campoGrilla,rep_opcionreporte_opcionreporte"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_opcionReporte" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_reporte" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_opcionReporte"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_opcionCodigo" runat="server" Text="res_campoGrilla,rep_opcionreporte_opcionreporte_codigo"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_opcionCodigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_opcionCodigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_defecto" runat="server" Text="res_campoGrilla,rep_opcionreporte_opcionreporte_defecto"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_defecto" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_defecto" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_defecto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
