<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_usuariosGrupo.ascx.vb" Inherits="website.samm_componentes.controles_seguridad_inc_usuariosGrupo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_activo" runat="server" AutoPostBack="true" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Activos" Selected="True" /><asp:ListItem Value="0" Text="Inactivos" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cargo" a_str_tabla="seg_cargo" runat="server" /></td></tr>
  <tr><td><asp:CheckBoxList ID="cbl_usuarios" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="btn_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
