<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_relacionGasto.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_relacionGasto" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_detalle" runat="server"></asp:GridView></td></tr></table>
