<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_doc_documento_gasto.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_documento_gasto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:TextBox ID="txt_prefijo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_separador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_documento_numero_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_documento_numero_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_numero" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero" /></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_numero_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_prioridadDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_prioridadDocumento" a_str_tabla="doc_prioridadDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documento_gasto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_documentoGasto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_codigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_documento_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_documento_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_solicitante" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busSolicitante" a_str_tabla="ter_contacto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_dias" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_dias" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rf_dias" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_dias"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_dias" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_dias" /></td></tr>
  <tr><td><asp:Label ID="lbl_concepto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_concepto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_consignado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_consignado" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_consignado" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_consignado"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_estados" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estados" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
