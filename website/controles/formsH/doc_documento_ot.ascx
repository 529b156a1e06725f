<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_doc_documento_ot.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_documento_ot" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/equ/equ_documentosCurso.ascx" TagPrefix="uc" TagName="controles_equ_equ_documentosCurso" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<%@ Register Src="~/controles/general/taxonomia.ascx" TagPrefix="uc" TagName="controles_general_taxonomia" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_fechaGarantia_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaGarantia_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaGarantia_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaGarantia_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaGarantia_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCierre_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCierre_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCierre_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCierre_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCierre_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documento_ot" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_ot" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_documento_ot" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_documento_ot"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_ComentarioCancelada" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_ComentarioCancelada" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_Comentarios" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_Comentarios" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_trabajos" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_trabajos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_recomendaciones" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_recomendaciones" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_compromisos" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_compromisos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeCliente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeCliente_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeCliente_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeCliente" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeCliente_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeCliente" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_porcentajeCliente" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeCliente_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_porcentajeCliente_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeDistribuidor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeDistribuidor_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeDistribuidor_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeDistribuidor" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeDistribuidor_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeDistribuidor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_porcentajeDistribuidor" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeDistribuidor_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_porcentajeDistribuidor_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeFabricante" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeFabricante_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeFabricante_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeFabricante" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeFabricante_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeFabricante" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_porcentajeFabricante" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeFabricante_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_porcentajeFabricante_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_segunTempario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_segunTempario" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_distribuyeCentros" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_distribuyeCentros" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_id_motivoCancelacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_motivoCancelacion" a_str_tabla="ort_motivoCancelacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_usuarioAsignado" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busUsuarioAsignado" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="busContactos" a_str_tabla="ter_contacto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_contacto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contacto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cargo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rvf_cargo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cargo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_direccionUbicacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_direccionUbicacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_telefono" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_separador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_documento_numero_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_documento_numero_busA" runat="server"></asp:Label></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero" /></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_numero_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr id="Tr1" runat="server">
    <td>
      <asp:RequiredFieldValidator ID="rfv_documento_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_documento_codigo"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fecha_fhCopia" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fecha_fh_bus" runat="server" />
      <asp:Label ID="lbl_id_tipoServicio" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_tercero_cliente" runat="server"></asp:Label>
      <asp:Label ID="lbl_clienteBloqueado" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label>
      <asp:Label ID="lbl_patch" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_equipo" runat="server"></asp:Label>
    </td>
  </tr>
  <tr id="tr_taxonomia" runat="server">
    <td>
      <asp:Label ID="lbl_taxonomia" runat="server"></asp:Label>
      <uc:controles_general_taxonomia ID="tax_taxonomia" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <uc:controles_equ_equ_documentosCurso ID="eqSols" runat="server" />
      <asp:Label ID="lbl_id_prioridadDocumento" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaLimite_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaLimite_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaLimite_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaLimite_fh_bus" runat="server" />
      <asp:Label ID="lbl_fechaSugerida_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaSugerida_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaSugerida_fh_bus" runat="server" />
      <asp:Label ID="lbl_fechaCompromiso_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaCompromiso_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaCompromiso_fh_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_fax" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_fax"></asp:RequiredFieldValidator>
      <asp:RequiredFieldValidator ID="rfv_email" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_email"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_motivoServicio" runat="server"></asp:Label>
      <asp:Label ID="lbl_duracionEstimada_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_duracionEstimada_busA" runat="server"></asp:Label>
      <asp:RequiredFieldValidator ID="rfv_duracionEstimada" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_duracionEstimada"></asp:RequiredFieldValidator>
      <asp:TextBox ID="txt_duracionEstimada_bus" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_reclamacionFabrica" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_reclamacionFabrica"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_id_contrato" runat="server"></asp:Label>
      <asp:RequiredFieldValidator ID="rfv_id_contrato" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_duracionEstimada_bus"></asp:RequiredFieldValidator>
      <asp:RequiredFieldValidator ID="rfv_enTaller" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_enTaller"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_estados" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:HyperLink ID="hyp_mensaje" runat="server"></asp:HyperLink>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
      <asp:TextBox ID="txt_prefijo" runat="server" />
      <asp:TextBox ID="txt_documento_numero" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" />
      <asp:TextBox ID="txt_documento_codigo" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fecha_fh" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_departamentoSolicitud" a_str_tabla="ort_departamentoSolicitud" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_usuario_coordinador" a_str_tabla="seg_usuario" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:Label ID="lbl_sucursalBloqueado" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_prioridadDocumento" a_str_tabla="doc_prioridadDocumento" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaLimite_fh" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaSugerida_fh" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaCompromiso_fh" runat="server" />
      <asp:TextBox ID="txt_telefono" runat="server" />
      <asp:TextBox ID="txt_fax" runat="server" />
      <asp:TextBox ID="txt_email" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_tercero_proveedor" a_str_tabla="ter_tercero" runat="server" />
      <uc:controles_general_textoAvanzado ID="txt_motivoServicio" runat="server" />
      <uc:controles_general_textoAvanzado ID="txt_diagnosticoInicial" runat="server" />
      <asp:TextBox ID="txt_duracionEstimada" runat="server" />
      <asp:TextBox ID="txt_reclamacionFabrica" runat="server" />
      <uc:controles_busquedaAvanzada ID="bus_contrato" a_str_tabla="cnt_contrato" runat="server" />
      <asp:RadioButtonList ID="rbl_enTaller" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <uc:controles_busquedaAvanzada ID="bus_estados" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
      <asp:Label ID="lbl_documento_codigo" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_departamentoSolicitud" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_usuario_coordinador" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_sistema" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaSugerida_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaCompromiso_fh" runat="server"></asp:Label>
      <asp:RequiredFieldValidator ID="rfv_telefono" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_telefono"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_fax" runat="server"></asp:Label>
      <asp:Label ID="lbl_email" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_tercero_proveedor" runat="server"></asp:Label>
      <asp:Label ID="lbl_diagnosticoInicial" runat="server"></asp:Label>
      <asp:Label ID="lbl_duracionEstimada" runat="server"></asp:Label>
      <asp:Label ID="lbl_reclamacionFabrica" runat="server"></asp:Label>
      <asp:Label ID="lbl_enTaller" runat="server"></asp:Label>
    </td>
  </tr>
</table>
