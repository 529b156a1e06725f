<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_grafica.ascx.vb" Inherits="website.samm_componentes.controles_paginaInicio_inc_grafica" %>
<%-- Gráfica circular de un bloque de inicio: js/Home/graficoCircular.js (iniciarC) dibuja en cnv_home --%>
<table border="0" cellpadding="0" cellspacing="0">
  <tr id="tr_canvas" runat="server">
    <td><canvas id="cnv_home" runat="server" width="200" height="200"></canvas></td>
    <td id="td_detalle" runat="server" style="vertical-align:top"></td>
  </tr>
</table>
