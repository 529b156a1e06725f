<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_pendientesCampana.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_pendientesCampana" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_grilla ID="griEquipos" runat="server" /></td></tr></table>
