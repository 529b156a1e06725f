<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_variablesConfiguradas.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_variablesConfiguradas" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr></table>
