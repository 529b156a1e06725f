<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_alq_pop_servicios.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_servicios" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grv_servicios" runat="server"></asp:GridView></td></tr></table>
