<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_opcionCondicion.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_opcionCondicion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_opcionCondicion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_opcionCondicion" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_opcionCondicion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_opcionCondicion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_opcionCondicion_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_opcionCondicion_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_condicion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_condicion" a_str_tabla="doc_condicion" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
