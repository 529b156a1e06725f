<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/rep_pop_campoReporte.ascx.vb" Inherits="website.samm_componentes.controles_rep_pop_campoReporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_campoReporte" runat="server" Text="res_campoGrilla,rep_camporeporte_camporeporte"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_campoReporte" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_campo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_campoReporte"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tipoCampo" runat="server" Text="res_campoGrilla,rep_camporeporte_id_tipocamporeporte"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoCampo" runat="server" a_str_tabla="rep_tipoCampoReporte" /></td></tr>
  <tr><td><asp:Label ID="lbl_tabla" runat="server" Text="res_campoGrilla,rep_camporeporte_tabla"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tabla" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tabla" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tabla"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_campoReporteCodigo" runat="server" Text="res_campoGrilla,rep_camporeporte_camporeporte_codigo"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_carpoReporteCodigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_carpoReporteCodigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esParamero" runat="server" Text="res_campoGrilla,rep_camporeporte_esparametro"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esParamtero" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esparametro" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esParamtero"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esSerie" runat="server" Text="res_campoGrilla,rep_camporeporte_esserie"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esSerie" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_serie" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esSerie"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_parametro" runat="server" Text="res_campoGrilla,rep_camporeporte_valordefecto"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_parametro" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
