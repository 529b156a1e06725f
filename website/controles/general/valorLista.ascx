<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/valorLista.ascx.vb" Inherits="website.samm_controles.controles_general_valorLista" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_precios" runat="server"></asp:GridView></td></tr></table>
