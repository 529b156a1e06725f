<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_equ_detalleAlquiler_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_equ_detalleAlquiler_N" %>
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
  <tr><td><asp:Label ID="lbl_detalleAlquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleAlquiler" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_detalleAlquiler" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_detalleAlquiler"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_detalleAlquiler_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleAlquiler_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><span id="lbl_mensaje" runat="server"></span></td></tr>
  <tr><td><asp:Label ID="lbl_id_alquiler" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_alquiler" a_str_tabla="equ_alquiler" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDespacho_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDespacho_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDespacho_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaDespacho_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaDespacho_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicioFacturacion_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicioFacturacion_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicioFacturacion_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicioFacturacion_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicioFacturacion_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDevolucion_ff" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaDevolucion_ff" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_ValorHoraStandBy" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ValorHoraStandBy_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ValorHoraStandBy_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_ValorHoraStandBy" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_ValorHoraStandBy_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_ValorHoraStandBy" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_ValorHoraStandBy"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_ValorHoraStandBy" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_ValorHoraStandBy" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_ValorHoraStandBy_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_ValorHoraStandBy_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_valorPeriodo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorPeriodo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorPeriodo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valorPeriodo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valorPeriodo_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valorPeriodo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valorPeriodo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorPeriodo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorPeriodo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorPeriodo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorPeriodo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_valorMulta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorMulta_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorMulta_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valorMulta" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valorMulta_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valorMulta" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valorMulta"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorMulta" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorMulta" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorMulta_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorMulta_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
