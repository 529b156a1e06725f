<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_datosEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_datosEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/atributos.ascx" TagPrefix="uc" TagName="controles_general_atributos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_importar" runat="server" SkinID="Importar" /></td></tr>
  <tr><td><uc:controles_general_atributos ID="atri_atributos" runat="server" /></td></tr>
</table>
