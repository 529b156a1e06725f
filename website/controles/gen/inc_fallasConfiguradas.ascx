<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gen_inc_fallasConfiguradas.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_fallasConfiguradas" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:GridView ID="grd_fallas" runat="server"></asp:GridView></td></tr></table>
