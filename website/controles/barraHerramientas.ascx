<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/barraHerramientas.ascx.vb" Inherits="website.samm_controles.controles_barraHerramientas" %>
<%@ Register Src="~/controles/doc/doc_estados.ascx" TagPrefix="uc" TagName="controles_doc_doc_estados" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><table id="tblBotones" runat="server" border="0" cellpadding="2" cellspacing="0"><tr></tr></table></td><td><uc:controles_doc_doc_estados ID="doc_estado" runat="server" /></td></tr></table>
