<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/bocadillo.ascx.vb" Inherits="website.controles_general_bocadillo" %>
<%-- Globo de ayuda: js/Interfaz/general.js (s_mostrarBocadillo, ocultar_bocadillo) escribe el texto en td_textoBocadillo --%>
<table id="tbl_bocadillo" class="tbl_bocadillo" style="display:none;position:absolute;z-index:1000;" border="0" cellpadding="2" cellspacing="0">
  <tr><td id="td_textoBocadillo" class="td_bocadillo"></td></tr>
</table>
