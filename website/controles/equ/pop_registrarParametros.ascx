<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_registrarParametros.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_registrarParametros" %>
<%@ Register Src="~/controles/ort/ort_variables.ascx" TagPrefix="uc" TagName="controles_ort_ort_variables" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_ort_ort_variables ID="ort_variables1" runat="server" /></td></tr></table>
