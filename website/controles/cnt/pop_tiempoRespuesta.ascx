<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cnt_pop_tiempoRespuesta.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_tiempoRespuesta" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tiempo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tiempo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tiempo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_prioridad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_prioridad" a_str_tabla="doc_prioridadDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estrategia" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estrategia" a_str_tabla="doc_estrategiaPrioridad" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
</table>
