<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_pop_detalleProgramacion.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_detalleProgramacion" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_programacion" runat="server"></asp:GridView></td></tr></table>
