<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/rep_pop_origenDato.ascx.vb" Inherits="website.samm_componentes.controles_rep_pop_origenDato" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_origenDato" runat="server" Text="res_campoGrilla,rep_origendato_origendato"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_origenDato" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_origen" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_origenDato"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_origenCodigo" runat="server" Text="res_campoGrilla,rep_origendato_origendato_codigo"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_origenCodigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_duracion" runat="server" Text="res_campoGrilla,rep_origendato_duracion"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_duracion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
