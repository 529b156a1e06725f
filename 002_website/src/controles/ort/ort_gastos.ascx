<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ort_ort_gastos.ascx.vb" Inherits="website.samm_componentes.controles_ort_ort_gastos" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rblFiltroGastos" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="busOtro" runat="server" /></td></tr>
</table>
