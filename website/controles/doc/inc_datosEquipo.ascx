<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_inc_datosEquipo.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_datosEquipo" %>
<%@ Register Src="~/controles/general/atributos.ascx" TagPrefix="uc" TagName="controles_general_atributos" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_general_atributos ID="atri_atributos" runat="server" /></td></tr></table>
