<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_tarifasRepuesto.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_tarifasRepuesto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tipoTarifa" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipotarifa" a_str_tabla="alq_tipotarifa" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tarifas" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tarifa" a_str_tabla="cat_tarifa" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grv_tarifas" runat="server"><Columns><asp:TemplateField><ItemTemplate><samm:BotonImagen ID="imb_eliminar" runat="server" SkinID="Eliminar" CausesValidation="false" CommandName="eliminarTarifa" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
