<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_resumenCatalogo.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_resumenCatalogo" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="GridView1" runat="server"></asp:GridView></td></tr></table>
