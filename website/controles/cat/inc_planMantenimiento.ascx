<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_planMantenimiento.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_planMantenimiento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bumTemparios" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_temparios" runat="server" /></td></tr>
</table>
