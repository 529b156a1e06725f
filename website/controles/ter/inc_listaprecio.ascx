<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ter_inc_listaprecio.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_listaprecio" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_listaprecio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_listaprecio" a_str_tabla="cat_listaPrecio" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_listaprecio" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><samm:BotonImagen ID="imb_eliminar" runat="server" SkinID="Eliminar" CausesValidation="false" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="cat_listaPrecio_listaPrecio_codigo" HeaderText="res_campoGrilla,cat_listaprecio_listaprecio_codigo" /><asp:BoundField DataField="cat_listaPrecio_listaPrecio" HeaderText="res_campoGrilla,cat_listaprecio_listaprecio" /></Columns></asp:GridView></td></tr>
</table>
