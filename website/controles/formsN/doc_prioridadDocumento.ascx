<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_doc_prioridadDocumento_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_prioridadDocumento_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_prioridadDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_prioridadDocumento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_prioridadDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_prioridadDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_prioridadDocumento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_prioridadDocumento_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoRespuesta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoRespuesta_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoRespuesta_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoRespuesta" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoRespuesta_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tiempoRespuesta" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tiempoRespuesta"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoRespuesta" runat="server" FilterType="Numbers" TargetControlID="txt_tiempoRespuesta" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoRespuesta_bus" runat="server" FilterType="Numbers" TargetControlID="txt_tiempoRespuesta_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoDocumento" a_str_tabla="doc_tipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_estrategiaPrioridad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estrategiaPrioridad" a_str_tabla="doc_estrategiaPrioridad" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
