<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ort_ort_gastos.ascx.vb" Inherits="website.samm_componentes.controles_ort_ort_gastos" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rblFiltroGastos" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="busOtro" a_str_tabla="cat_catalogo.otro" runat="server" /></td></tr>
</table>
