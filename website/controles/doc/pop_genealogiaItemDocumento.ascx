<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_genealogiaItemDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_genealogiaItemDocumento" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_genealogiaAsc" runat="server"></asp:Label></td></tr>
  <tr><td><span id="span_asc" runat="server"></span></td></tr>
  <tr><td><asp:GridView ID="grd_itemDocumento_asc" runat="server"></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_genealogiaDesc" runat="server"></asp:Label></td></tr>
  <tr><td><span id="span_desc" runat="server"></span></td></tr>
  <tr><td><asp:GridView ID="grd_itemDocumento_desc" runat="server"></asp:GridView></td></tr>
  <tr><td><uc:controles_general_popup ID="pop" runat="server" /></td></tr>
</table>
