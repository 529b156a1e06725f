<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gen_impuesto_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_gen_impuesto_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_impuesto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_impuesto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_impuesto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_impuesto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_impuesto_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_impuesto_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valor" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valor_bus" runat="server" /></td></tr>
  <tr><td><asp:RangeValidator ID="rgvImpuesto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor" Type="Currency" MinimumValue="0" MaximumValue="100"></asp:RangeValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valor" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valor_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
