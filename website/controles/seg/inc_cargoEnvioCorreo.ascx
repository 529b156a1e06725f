<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_cargoEnvioCorreo.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_cargoEnvioCorreo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBoxList ID="cbl_correo" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
