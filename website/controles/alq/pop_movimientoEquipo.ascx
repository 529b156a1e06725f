<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_movimientoEquipo.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_movimientoEquipo" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grv_movimientos" runat="server"></asp:GridView></td></tr></table>
