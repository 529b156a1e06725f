<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/rep_pop_categoria.ascx.vb" Inherits="website.samm_componentes.controles_rep_pop_categoria" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_reporteCategoria" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_reportecategoria" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_categoria" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_categoria" a_str_tabla="rep_categoria" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
