<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/infItems.ascx.vb" Inherits="website.samm_controles.infItems" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_texto" runat="server"></asp:Label></td></tr></table>
