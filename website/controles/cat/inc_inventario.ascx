<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_inventario.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_inventario" %>
<%@ Register Src="~/controles/cat/inventario.ascx" TagPrefix="uc" TagName="controles_cat_inventario" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_cat_inventario ID="inv" runat="server" /></td></tr></table>
