<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/asignarElemCatalogo.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_asignarElemCatalogo" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblInfo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_bumElmCata" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_catalogos" runat="server" /></td></tr>
</table>
