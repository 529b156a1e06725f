<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_detallarPagos.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_pagosAlquiler" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rbl_filtro" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_desde" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_desde" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imb_buscar" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_detallarPago" runat="server" SkinID="Detalle" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_pagar" runat="server" SkinID="Generar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_pagos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
