<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_doc_documento_salida.controles.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_documento_salida" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_proveedor" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero_transportador" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_transportador" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_subtotal" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_subtotal_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_subtotal_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_subtotal" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_subtotal_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_subtotal" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_subtotal"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_subtotal" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_subtotal" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_subtotal_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_subtotal_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_descuento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_descuento_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_descuento_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descuento" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_descuento_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_descuento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_descuento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuento" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_descuento" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuento_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_descuento_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_iva" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_iva_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_iva_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_iva" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_iva_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_iva" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_iva"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_iva" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_iva" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_iva_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_iva_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_total" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_total_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_total_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_total" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_total_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_total" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_total"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_total" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_total" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_total_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_total_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_costo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_costo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_costo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_costo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_costo_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_costo" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_costo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_costo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_costo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_rentabilidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_rentabilidad_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_rentabilidad_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_rentabilidad" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_rentabilidad_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_rentabilidad" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_rentabilidad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rentabilidad" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_rentabilidad" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rentabilidad_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_rentabilidad_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_trm" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_trm_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_trm_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_trm" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_trm_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_trm" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_trm"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_trm" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_trm" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_trm_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_trm_bus" /></td></tr>
  <tr id="Tr1" runat="server">
    <td>
      <asp:Label ID="lbl_id_moneda" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_moneda" a_str_tabla="gen_moneda" runat="server" />
      <asp:Label ID="lbl_id_estadoTipoDocumento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estadoTipoDocumento" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
      <asp:Label ID="lbl_id_motivoestado" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_motivoestado" a_str_tabla="doc_motivoestado" runat="server" />
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
      <asp:Panel ID="pan_formulario" runat="server"></asp:Panel>
      <ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" />
      <asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label>
      <asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" />
      <asp:TextBox ID="txt_prefijo" runat="server" />
      <asp:Label ID="lbl_separador" runat="server"></asp:Label>
      <asp:Label ID="lbl_documento_numero_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_documento_numero_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_documento_numero" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero" />
      <asp:TextBox ID="txt_documento_numero_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero_bus" />
      <asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" />
      <asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fecha_fhCopia" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fecha_fh" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fecha_fh_bus" runat="server" />
      <asp:Label ID="lbl_fechaSugerida_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaSugerida_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaSugerida_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaSugerida_fh" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaSugerida_fh_bus" runat="server" />
      <asp:Label ID="lbl_fechaCierre_ff" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaCierre_ff_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaCierre_ff_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaCierre_ff" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaCierre_ff_bus" runat="server" />
      <asp:Label ID="lbl_id_prioridadDocumento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_prioridadDocumento" a_str_tabla="doc_prioridadDocumento" runat="server" />
      <asp:Label ID="lbl_fechaLimite_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaLimite_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaLimite_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaLimite_fh" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaLimite_fh_bus" runat="server" />
      <asp:Label ID="lbl_id_tercero_cliente" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" />
      <asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:Label ID="Label1" runat="server"></asp:Label>
      <uc:controles_general_busquedaAvanzadaMultiple ID="busContactos" a_str_tabla="ter_contacto" runat="server" />
      <asp:Label ID="lbl_id_documento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" />
      <asp:Label ID="lbl_documento_salida" runat="server"></asp:Label>
      <asp:TextBox ID="txt_documento_salida" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_documento_salida" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_documento_salida"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_telefonoEntrega" runat="server"></asp:Label>
      <asp:TextBox ID="txt_telefonoEntrega" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_telefonoEntrega" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_telefonoEntrega"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_direccionEntrega" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_direccionEntrega" runat="server" />
      <asp:Label ID="lbl_asunto" runat="server"></asp:Label>
      <asp:TextBox ID="txt_asunto" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_asunto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_asunto"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_observaciones" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_observaciones" runat="server" />
      <asp:Label ID="lbl_solicitante" runat="server"></asp:Label>
      <asp:TextBox ID="txt_solicitante" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_solicitante" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_solicitante"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_id_usuario_recibe" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_usuario_recibe" a_str_tabla="seg_usuario" runat="server" />
      <asp:Label ID="lbl_id_tercero_proveedor" runat="server"></asp:Label>
    </td>
  </tr>
</table>
