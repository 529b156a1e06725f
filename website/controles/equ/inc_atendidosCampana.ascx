<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_atendidosCampana.ascx.vb" Inherits="website.samm_componentes.forms_equ_inc_atendidosCampana" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_grilla ID="griEquipos" runat="server" /></td></tr></table>
