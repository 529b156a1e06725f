<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_archivos.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_archivos" %>
<%@ Register Src="~/controles/general/archivos.ascx" TagPrefix="uc" TagName="controles_general_archivos" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_general_archivos ID="arc_modelos" runat="server" /></td></tr></table>
