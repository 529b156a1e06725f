<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_resumenOtro.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_resumenOtro" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd" runat="server"></asp:GridView></td></tr></table>
