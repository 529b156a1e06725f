<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_actividades.ascx.vb" Inherits="website.samm_componentes.controles_ort_ort_actividades" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rblFiltroActividades" runat="server" AutoPostBack="true"><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas_ort, actTodas %>" /><asp:ListItem Value="2" Text="<%$ Resources:res_etiquetas_ort, actTempario %>" /><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas_ort, actPlaneadas %>" /></asp:RadioButtonList></td></tr>
  <tr><td><div id="Div1" runat="server"></div></td></tr>
  <tr><td><asp:TreeView ID="trv_temparios" runat="server"></asp:TreeView></td></tr>
  <tr><td><asp:TreeView ID="trv_items" runat="server"></asp:TreeView></td></tr>
  <tr><td><asp:HiddenField ID="hdd_actividadDefectoID" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_actividadDefecto" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="busActividades" a_str_tabla="cat_catalogo.actividad" runat="server" /></td></tr>
</table>
