<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/unificarFamilia.ascx.vb" Inherits="website.samm_componentes.controles_ter_pop_unificarFamilia" %>
<%@ Register Src="~/controles/general/unificar.ascx" TagPrefix="uc" TagName="controles_general_unificar" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_general_unificar ID="uni_unificar" runat="server" a_str_tabla="gen_familia" /></td></tr></table>
