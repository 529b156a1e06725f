<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/importarPrecios.ascx.designer.vb" Inherits="website.samm_componentes.controles_cat_pop_importarPrecios" %>
<%@ Register Src="~/controles/cat/pop_importarPreciosIMP.ascx" TagPrefix="uc" TagName="controles_cat_pop_importarPreciosIMP" %>
<table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_cat_pop_importarPreciosIMP ID="pop_importarPreciosIMP1" runat="server" /></td></tr></table>
