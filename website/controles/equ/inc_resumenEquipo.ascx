<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_resumenEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_resumenEquipo" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd" runat="server"></asp:GridView></td></tr></table>
