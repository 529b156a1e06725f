<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/aplicarvariositems.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_aplicarvariositems" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblItemDesdeSeEdita" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_itemdocumento" a_str_tabla="doc_itemDocumento" runat="server" /></td></tr>
  <tr><td><asp:ImageButton ID="imbEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:Label ID="lbl_decuento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descuento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_detalle" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_detalle" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_listaPrecio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_listaPrecio" a_str_tabla="cat_listaPrecio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_centroCosto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_centrocosto" a_str_tabla="doc_centroCosto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_bodega" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_incoterm" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_incoterm" a_str_tabla="doc_incoterm" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_costear" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_costear" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
