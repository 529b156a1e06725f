<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_archivos.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_archivos" %>
<%@ Register Src="~/controles/general/archivos.ascx" TagPrefix="uc" TagName="controles_general_archivos" %>
<%-- Subir un archivo envía la página entera (una petición parcial de upp_detalle no lleva el archivo) y como multipart: la
     pestaña llega por una petición parcial, que no cambia el enctype del formulario. --%>
<asp:UpdatePanel ID="upp_archivos" runat="server" UpdateMode="Conditional"><ContentTemplate>
<table border="0" cellpadding="2" cellspacing="0" onclick="document.forms[0].enctype = 'multipart/form-data';"><tr><td><uc:controles_general_archivos ID="arc_modelos" runat="server" /></td></tr></table>
</ContentTemplate><Triggers><asp:PostBackTrigger ControlID="arc_modelos$ibtAceptar" /></Triggers></asp:UpdatePanel>
