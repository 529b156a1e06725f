<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_bloqueHome.ascx.vb" Inherits="website.samm_componentes.controles_seguridad_inc_bloqueHome" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBoxList ID="cbl_bloquesHome" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="btn_acepta" runat="server" SkinID="Aceptar" /></td></tr>
</table>
