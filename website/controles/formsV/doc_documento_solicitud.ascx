<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_doc_documento_solicitud.camposRequeridos.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_documento_solicitud" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/taxonomia.ascx" TagPrefix="uc" TagName="controles_general_taxonomia" %>
<%@ Register Src="~/controles/equ/equ_documentosCurso.ascx" TagPrefix="uc" TagName="controles_equ_equ_documentosCurso" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fhCopia" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_prioridadDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_prioridadDocumento" a_str_tabla="doc_prioridadDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaLimite_fh" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaLimite_fh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaLimite_fh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaLimite_fh" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaLimite_fh_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechasugerida_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechasugerida_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechasugerida_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechasugerida_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechasugerida_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCierre_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCierre_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCierre_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCierre_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCierre_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero_cliente" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_clienteBloqueado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_patch" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_sucursalBloqueado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_id_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr id="Tr1" runat="server">
    <td>
      <asp:Label ID="lbl_horometro" runat="server"></asp:Label>
      <asp:TextBox ID="txt_horometro" runat="server" />
    </td>
  </tr>
  <tr id="tr_taxonomia" runat="server">
    <td>
      <asp:Label ID="lbl_taxonomia" runat="server"></asp:Label>
      <uc:controles_general_taxonomia ID="tax_taxonomia" runat="server" />
      <uc:controles_equ_equ_documentosCurso ID="eqOts" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_id_zona" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" />
      <asp:Label ID="lbl_usuarioAsignado" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_UsuarioAsignado" a_str_tabla="seg_usuario" runat="server" />
      <asp:Label ID="lbl_contacto" runat="server"></asp:Label>
      <uc:controles_general_busquedaAvanzadaMultiple ID="busContactos" a_str_tabla="ter_contacto" runat="server" />
      <asp:Label ID="lbl_solicitante" runat="server"></asp:Label>
      <asp:TextBox ID="txt_solicitante" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_solicitante" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_solicitante"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_cargo" runat="server"></asp:Label>
      <asp:TextBox ID="txt_cargo" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_cargo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cargo"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_direccion" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_direccion" runat="server" />
      <asp:Label ID="lbl_telefono" runat="server"></asp:Label>
      <asp:TextBox ID="txt_telefono" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_telefono" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_telefono"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_fax" runat="server"></asp:Label>
      <asp:TextBox ID="txt_fax" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_fax" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_fax"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_email" runat="server"></asp:Label>
      <asp:TextBox ID="txt_email" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_email" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_email"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_id_departamentoSolicitud" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_departamentoSolicitud" a_str_tabla="ort_departamentoSolicitud" runat="server" />
      <asp:Label ID="lbl_id_medioSolicitud" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_medioSolicitud" a_str_tabla="doc_medioSolicitud" runat="server" />
      <asp:Label ID="lbl_notas" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" />
      <asp:Label ID="lbl_documento_codigo" runat="server"></asp:Label>
      <asp:RequiredFieldValidator ID="rfv_documento_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_documento_codigo"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_notas" runat="server" />
      <asp:Label ID="lbl_id_tercero_proveedor" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero_proveedor" a_str_tabla="ter_tercero" runat="server" />
      <asp:RadioButtonList ID="rbl_solucionTelefonica" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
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
      <asp:TextBox ID="txt_documento_codigo" runat="server" />
      <asp:Label ID="lbl_solucionTelefonica" runat="server"></asp:Label>
      <asp:Label ID="lbl_estados" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estados" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
