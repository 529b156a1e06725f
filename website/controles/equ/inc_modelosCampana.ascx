<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_modelosCampana.ascx.vb" Inherits="website.samm_componentes.forms_equ_inc_modelosCampana" %>
<%@ Register Src="~/controles/cat/inc_modelosTempario.ascx" TagPrefix="uc" TagName="controles_cat_inc_modelosTempario" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_cat_inc_modelosTempario ID="inc_modelosTempario" runat="server" /></td></tr></table>
