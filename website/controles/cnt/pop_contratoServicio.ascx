<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_pop_contrato.servicio.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_contratoServicio" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_servicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_servicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_lista" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_lista" a_str_tabla="cat_listaPrecio" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
