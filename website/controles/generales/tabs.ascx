<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_generales_tabs.vb" Inherits="website.samm_controles.controles_generales_tabs" %>
<%-- Pestañas: controles_generales_tabs.vb crea las celdas en la primera fila de tblTabs --%>
<table id="tblTabs" runat="server" class="tbl_tabs" border="0" cellpadding="0" cellspacing="0">
  <tr><td></td></tr>
</table>
