<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_pop_unificarActividades.vb" Inherits="website.samm_componentes.controles_cat_pop_unificarActividades" %>
<%@ Register Src="~/controles/general/unificar.ascx" TagPrefix="uc" TagName="controles_general_unificar" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_general_unificar ID="uni_unificar" runat="server" a_str_tabla="cat_catalogo.actividad" /></td></tr></table>
