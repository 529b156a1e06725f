<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/catalogos_catalogo_cat_catalogo_detalleExistencias.ascx.vb" Inherits="website.samm_componentes.controles_cat_cat_detalleExistencias" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_existencias" runat="server"></asp:GridView></td></tr></table>
