<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seleccionarTecnico.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_seleccionarTecnico" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_usuario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="busTecnicos" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cargo" a_str_tabla="seg_cargo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_grupo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_grupo" a_str_tabla="seg_grupo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_habilitado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_habilitado" runat="server" AutoPostBack="true"><asp:ListItem Value="1" Selected="True" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_competente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_competente" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
</table>
