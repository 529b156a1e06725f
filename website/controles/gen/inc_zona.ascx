<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_zona.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_zona" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:TreeView ID="trv" runat="server"></asp:TreeView></td></tr></table>
