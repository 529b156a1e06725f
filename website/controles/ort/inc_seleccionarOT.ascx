<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_inc_seleccionarOT.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_seleccionarOT" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tituloOT" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hpl_numOT" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:Label ID="lbl_ot" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_ot" a_str_tabla="doc_documento.ot" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imb_busquedaOT" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_buscarOT" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><uc:controles_general_popup ID="pop" runat="server" /></td></tr>
</table>
