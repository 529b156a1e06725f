<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_equ_equipo.ascx.vb" Inherits="website.samm_componentes.controles_seg_equ_equipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipo_serial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_equipo_serial" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiSerieNumero" runat="server" SkinID="Generar" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_equipo_serial" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_equipo_serial"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_equipo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_equipo_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo_equipo" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imb_arbolModelos" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_equipo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_equipo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_equipo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:HiddenField ID="hid_nombre" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_personalizarCMM" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_versionEquipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_versionEquipo" a_str_tabla="cat_versionEquipo" runat="server" /></td></tr>
  <tr id="tr_sistema" runat="server">
    <td>
      <asp:Label ID="lbl_id_sistema" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" />
    </td>
  </tr>
  <tr id="tr_equipo_padre" runat="server">
    <td>
      <asp:Label ID="lbl_id_equipo" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_id_tercero" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" />
      <asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:Label ID="lbl_id_zona" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" />
      <asp:Label ID="lbl_ubicacion" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_ubicacion" runat="server" />
      <asp:Label ID="lbl_id_tercero_comprador" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero_comprador" a_str_tabla="ter_tercero" runat="server" />
      <asp:Label ID="lbl_id_tercero_servicio" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero_servicio" a_str_tabla="ter_tercero" runat="server" />
      <asp:Label ID="lbl_nombreContacto" runat="server"></asp:Label>
      <asp:TextBox ID="txt_nombreContacto" runat="server" />
      <asp:Label ID="lbl_telefonoContacto" runat="server"></asp:Label>
      <asp:TextBox ID="txt_telefonoContacto" runat="server" />
      <asp:Label ID="lbl_garantiaCancelada" runat="server"></asp:Label>
      <asp:TextBox ID="txt_garantiaCancelada" runat="server" />
      <asp:Label ID="lbl_fechaPuestaMarcha_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaPuestaMarcha_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaPuestaMarcha_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaPuestaMarcha_fh" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaPuestaMarcha_fh_bus" runat="server" />
      <asp:Label ID="lbl_vencimientoGarantiaFabrica_ff" runat="server"></asp:Label>
      <asp:Label ID="lbl_vencimientoGarantiaFabrica_ff_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_vencimientoGarantiaFabrica_ff_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_vencimientoGarantiaFabrica_ff" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_vencimientoGarantiaFabrica_ff_bus" runat="server" />
      <asp:Label ID="lbl_vencimientoGarantiaDistribuidor_ff" runat="server"></asp:Label>
      <asp:Label ID="lbl_vencimientoGarantiaDistribuidor_ff_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_vencimientoGarantiaDistribuidor_ff_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_vencimientoGarantiaDistribuidor_ff" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_vencimientoGarantiaDistribuidor_ff_bus" runat="server" />
      <asp:Label ID="lbl_horometroActual" runat="server"></asp:Label>
      <asp:Label ID="lbl_horometroActual_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_horometroActual_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_horometroActual" runat="server" />
      <asp:TextBox ID="txt_horometroActual_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometroActual" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometroActual" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometroActual_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_horometroActual_bus" />
      <asp:Label ID="lbl_ultimaLectura_fh" runat="server"></asp:Label>
      <asp:Label ID="lbl_ultimaLectura_fh_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_ultimaLectura_fh_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_ultimaLectura_fh" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_ultimaLectura_fh_bus" runat="server" />
      <asp:Label ID="lbl_horasGarantia" runat="server"></asp:Label>
      <asp:Label ID="lbl_horasGarantia_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_horasGarantia_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_horasGarantia" runat="server" />
      <asp:TextBox ID="txt_horasGarantia_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horasGarantia" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horasGarantia" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horasGarantia_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_horasGarantia_bus" />
      <asp:Label ID="lbl_promedioHoras" runat="server"></asp:Label>
      <asp:Label ID="lbl_promedioHoras_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_promedioHoras_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_promedioHoras" runat="server" />
      <asp:TextBox ID="txt_promedioHoras_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_promedioHoras" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_promedioHoras" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_promedioHoras_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_promedioHoras_bus" />
      <asp:Label ID="lbl_id_estadoEquipo" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estadoEquipo" a_str_tabla="equ_estadoEquipo" runat="server" />
      <asp:Label ID="lbl_id_centroCosto" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_centroCosto" a_str_tabla="doc_centroCosto" runat="server" />
      <asp:Label ID="lbl_costo" runat="server"></asp:Label>
      <asp:Label ID="lbl_costo_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_costo_busA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_costo" runat="server" />
      <asp:TextBox ID="txt_costo_bus" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_costo" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_costo_bus" />
      <asp:Label ID="lbl_fechaImportacion_ff" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaImportacion_ff_busDesde" runat="server"></asp:Label>
      <asp:Label ID="lbl_fechaImportacion_ff_busA" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaImportacion_ff" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaImportacion_ff_bus" runat="server" />
      <asp:Label ID="lbl_observaciones" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_observaciones" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
