<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_modelosReemplazo.vb" Inherits="website.samm_componentes.controles_cat_inc_modelosReemplazo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_multiple" runat="server" /></td></tr>
  <tr><td><asp:TreeView ID="trv_equipos" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
