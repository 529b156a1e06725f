<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_cnt_contrato.ascx.vb" Inherits="website.samm_componentes.controles_seg_cnt_contrato" %>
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
  <tr><td><asp:Label ID="lbl_contrato" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contrato" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_contrato" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contrato"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_contrato_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contrato_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_numero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_numero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoContrato" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoContrato" a_str_tabla="cnt_tipoContrato" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicio_ff" a_str_prefijo="ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicio_ff_bus" a_str_prefijo="ff" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff" a_str_prefijo="ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff_bus" a_str_prefijo="ff" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_periodoContrato" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_periodoContrato" a_str_tabla="cnt_periodoContrato" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_condiciones" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_condiciones" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_diahabil" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_diahabil" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_diascumplimiento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_diascumplimiento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_presupuesto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_presupuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_totalcontrato" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_totalcontrato" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoServicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero_servicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_servicio" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_departamentoSolicitud" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_departamentoSolicitud" a_str_tabla="ort_departamentoSolicitud" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_usuario_coordinador" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario_coordinador" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
