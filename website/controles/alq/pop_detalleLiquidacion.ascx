<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_detalleLiquidacion.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_detalleLiquidacion" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_detalle" runat="server"></asp:GridView></td></tr></table>
