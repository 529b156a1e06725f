<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_terceros.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_terceros" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_tercero" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><samm:BotonImagen ID="imb_eliminar" runat="server" SkinID="Eliminar" CausesValidation="false" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="ter_tercero_tercero_codigo" HeaderText="res_campoGrilla,ter_tercero_tercero_codigo" /><asp:BoundField DataField="ter_tercero_tercero" HeaderText="res_campoGrilla,ter_tercero_tercero" /><asp:BoundField DataField="ter_tercero_tercero_nit" HeaderText="res_campoGrilla,ter_tercero_tercero_nit" /></Columns></asp:GridView></td></tr>
</table>
