<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_documentosAlquiler.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_documentosAlquiler" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_documentos" runat="server"></asp:GridView></td></tr></table>
