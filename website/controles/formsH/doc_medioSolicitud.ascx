<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_doc_medioSolicitud.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_medioSolicitud" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_medioSolicitud" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_medioSolicitud" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_medioSolicitud" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_medioSolicitud"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_medioSolicitud_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_medioSolicitud_codigo" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
