<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_doc_documento_cotizacion_N.filtro.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_documento_cotizacion_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/equ/equ_documentosCurso.ascx" TagPrefix="uc" TagName="controles_equ_equ_documentosCurso" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_validez_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_validez_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_validez" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_validez_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_validez" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_validez"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_validez" runat="server" FilterType="Numbers" TargetControlID="txt_validez" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_validez_bus" runat="server" FilterType="Numbers" TargetControlID="txt_validez_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_contacto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contacto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cargo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_email" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_email" runat="server" /></td></tr>
  <tr>
    <td id="td_telefono" runat="server">
      <asp:Label ID="lbl_telefono" runat="server"></asp:Label>
      <asp:TextBox ID="txt_telefono" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_telefono" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_telefono"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_usuarioAsignado" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_usuarioAsignado" a_str_tabla="seg_usuario" runat="server" />
      <asp:Label ID="lbl_encabezado" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_encabezado" runat="server" />
      <asp:Label ID="lbl_condiciones" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_condiciones" runat="server" />
      <asp:Label ID="lbl_notas" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_notas" runat="server" />
      <asp:Label ID="lbl_documento_codigo" runat="server"></asp:Label>
      <asp:TextBox ID="txt_documento_codigo" runat="server" />
      <asp:Label ID="Label1" runat="server"></asp:Label>
      <uc:controles_general_busquedaAvanzadaMultiple ID="busContactos" a_str_tabla="ter_contacto" runat="server" />
    </td>
  </tr>
  <tr id="tr_esAIU" runat="server">
    <td>
      <asp:Label ID="lbl_esAIU" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_esAIU" runat="server" AutoPostBack="true"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_esAIU" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esAIU"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr id="tr_porcentajeA" runat="server">
    <td>
      <asp:Label ID="lbl_procentajeA" runat="server"></asp:Label>
      <asp:Label ID="lbl_procentajeA_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_procentajeA_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_procentajeA" runat="server" />
      <asp:TextBox ID="txt_procentajeA_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_procentajeA" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_procentajeA" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_procentajeA_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_procentajeA_bus" />
    </td>
  </tr>
  <tr id="tr_porcentajeI" runat="server">
    <td>
      <asp:Label ID="lbl_procentajeI" runat="server"></asp:Label>
      <asp:Label ID="lbl_procentajeI_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_procentajeI_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_procentajeI" runat="server" />
      <asp:TextBox ID="txt_procentajeI_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_procentajeI" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_procentajeI" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_procentajeI_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_procentajeI_bus" />
    </td>
  </tr>
  <tr id="tr_porcentajeU" runat="server">
    <td>
      <asp:Label ID="lbl_procentajeU" runat="server"></asp:Label>
      <asp:Label ID="lbl_procentajeU_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_procentajeU_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_procentajeU" runat="server" />
      <asp:TextBox ID="txt_procentajeU_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_procentajeU" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_procentajeU" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_procentajeU_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_procentajeU_bus" />
    </td>
  </tr>
  <tr id="tr_valorA" runat="server">
    <td>
      <asp:Label ID="lbl_valorA" runat="server"></asp:Label>
      <asp:Label ID="lbl_valorA_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_valorA_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_valorA" runat="server" />
      <asp:TextBox ID="txt_valorA_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorA" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorA" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorA_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorA_bus" />
    </td>
  </tr>
  <tr id="tr_valorI" runat="server">
    <td>
      <asp:Label ID="lbl_valorI" runat="server"></asp:Label>
      <asp:Label ID="lbl_valorI_busDesde" runat="server"></asp:Label>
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
    </td>
  </tr>
  <tr id="tr_version" runat="server">
    <td>
      <asp:Label ID="lbl_version" runat="server"></asp:Label>
      <asp:Label ID="lbl_version_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_version_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_version" runat="server" />
      <asp:TextBox ID="txt_version_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_version" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_version"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_version" runat="server" FilterType="Numbers" TargetControlID="txt_version" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_version_bus" runat="server" FilterType="Numbers" TargetControlID="txt_version_bus" />
      <asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label>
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
      <asp:Label ID="lbl_clienteBloqueado" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:Label ID="lbl_sucursalBloqueado" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_equipo" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" />
      <uc:controles_equ_equ_documentosCurso ID="eqSols" runat="server" />
      <asp:Label ID="lbl_estadoEquipo" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_usuario_asesor" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_usuario_asesor" a_str_tabla="seg_usuario" runat="server" />
    </td>
  </tr>
  <tr id="Tr1" runat="server">
    <td>
      <asp:Label ID="lbl_id_documento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" />
      <asp:Label ID="lbl_documento_cotizacion" runat="server"></asp:Label>
      <asp:TextBox ID="txt_documento_cotizacion" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_documento_cotizacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_documento_cotizacion"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_validez" runat="server"></asp:Label>
      <asp:Label ID="lbl_valorI_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_valorI" runat="server" />
      <asp:TextBox ID="txt_valorI_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorI" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorI" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorI_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorI_bus" />
    </td>
  </tr>
  <tr id="tr_valorU" runat="server">
    <td>
      <asp:Label ID="lbl_valorU" runat="server"></asp:Label>
      <asp:Label ID="lbl_valorU_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_valorU_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_valorU" runat="server" />
      <asp:TextBox ID="txt_valorU_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorU" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorU" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorU_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorU_bus" />
      <asp:Label ID="lbl_subtotal" runat="server"></asp:Label>
      <asp:Label ID="lbl_subtotal_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_subtotal_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_subtotal" runat="server" />
      <asp:TextBox ID="txt_subtotal_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_subtotal" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_subtotal"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_subtotal" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_subtotal" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_subtotal_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_subtotal_bus" />
      <asp:Label ID="lbl_descuento" runat="server"></asp:Label>
      <asp:Label ID="lbl_descuento_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_descuento_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_descuento" runat="server" />
      <asp:TextBox ID="txt_descuento_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_descuento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_descuento"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuento" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_descuento" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuento_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_descuento_bus" />
      <asp:Label ID="lbl_iva" runat="server"></asp:Label>
      <asp:Label ID="lbl_iva_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_iva_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_iva" runat="server" />
      <asp:TextBox ID="txt_iva_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_iva" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_iva"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_iva" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_iva" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_iva_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_iva_bus" />
      <asp:Label ID="lbl_total" runat="server"></asp:Label>
      <asp:Label ID="lbl_total_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_total_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_total" runat="server" />
      <asp:TextBox ID="txt_total_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_total" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_total"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_total" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_total" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_total_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_total_bus" />
    </td>
  </tr>
  <tr id="Tr2" runat="server">
    <td>
      <asp:Label ID="lbl_costo" runat="server"></asp:Label>
      <asp:Label ID="lbl_costo_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_costo_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_costo" runat="server" />
      <asp:TextBox ID="txt_costo_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_costo" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_costo"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_costo" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_costo_bus" />
    </td>
  </tr>
  <tr id="Tr3" runat="server">
    <td>
      <asp:Label ID="lbl_rentabilidad" runat="server"></asp:Label>
      <asp:Label ID="lbl_rentabilidad_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_rentabilidad_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_rentabilidad" runat="server" />
      <asp:TextBox ID="txt_rentabilidad_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_rentabilidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_rentabilidad"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_rentabilidad" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_rentabilidad" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_rentabilidad_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_rentabilidad_bus" />
    </td>
  </tr>
  <tr id="Tr4" runat="server">
    <td>
      <asp:Label ID="lbl_trm" runat="server"></asp:Label>
      <asp:Label ID="lbl_trm_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_trm_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_trm" runat="server" />
      <asp:TextBox ID="txt_trm_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_trm" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_trm"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_trm" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_trm" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_trm_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_trm_bus" />
    </td>
  </tr>
  <tr id="Tr5" runat="server">
    <td>
      <asp:Label ID="lbl_id_tercero_proveedor" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_moneda" runat="server"></asp:Label>
      <asp:Button ID="bus_moneda_valor" runat="server" OnClick="bus_moneda_valor_Click" />
    </td>
  </tr>
  <tr id="td_trm" runat="server">
    <td></td>
    <td id="td_cot_trm" runat="server">
      <asp:Label ID="lbl_cot_trm" runat="server"></asp:Label>
      <asp:RequiredFieldValidator ID="rfv_cot_trm" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cot_trm"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr id="Tr6" runat="server">
    <td>
      <asp:Label ID="lbl_id_motivoestado" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_estadoTipoDocumento" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HyperLink ID="lnk_nuevo" runat="server"></asp:HyperLink>
      <asp:HyperLink ID="lnk_imprimir" runat="server"></asp:HyperLink>
      <asp:HyperLink ID="lnk_editar" runat="server"></asp:HyperLink>
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_tercero_proveedor" a_str_tabla="ter_tercero" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_moneda" a_str_tabla="gen_moneda" runat="server" />
      <asp:TextBox ID="txt_cot_trm" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_motivoestado" a_str_tabla="doc_motivoestado" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_estadoTipoDocumento" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
    </td>
  </tr>
</table>
