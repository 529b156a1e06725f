<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_gen_presupuestoEmpresa_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_gen_presupuestoEmpresa_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_presupuestoEmpresa" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_presupuestoEmpresa" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_presupuestoEmpresa" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_presupuestoEmpresa"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_presupuestoEmpresa_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_presupuestoEmpresa_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_empresa" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_empresa" a_str_tabla="gen_empresa" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicio_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicio_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_Valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_Valor_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_Valor_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_Valor" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_Valor_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_Valor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_Valor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_Valor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_Valor" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_Valor_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_Valor_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
