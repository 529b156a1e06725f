<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_programacionTecnicos.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_programacionTecnicos" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_idUsuarioAsignado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tipoProgramacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoProgramacion" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_tecnicos" runat="server"></asp:GridView></td></tr>
</table>
