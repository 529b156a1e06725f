<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_verProveedor.ascx.vb" Inherits="website.samm_componentes.controles_cat_cat_verProveedor" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_proveedores" runat="server"></asp:GridView></td></tr></table>
