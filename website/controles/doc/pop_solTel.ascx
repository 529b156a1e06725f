<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ort_pop_solTel.ascx.vb" Inherits="website.samm_componentes.controles_ort_pop_solTel" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtComentario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtComentario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="Fec_cierre" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="ValidationSummary1" runat="server" /></td></tr>
</table>
