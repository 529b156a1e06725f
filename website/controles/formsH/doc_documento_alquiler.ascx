<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_documento_alquiler.ascx.vb" Inherits="website.samm_componentes.controles_doc_documento_alquiler" %>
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
  <tr><td><asp:Label ID="lbl_alquiler_numero_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_alquiler_numero_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_alquiler_numero" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_alquiler_numero" runat="server" FilterType="Numbers" TargetControlID="txt_alquiler_numero" /></td></tr>
  <tr><td><asp:TextBox ID="txt_alquiler_numero_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_alquiler_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_alquiler_numero_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label></td></tr>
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
  <tr><td><asp:Label ID="lbl_alquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_alquiler" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_alquiler" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_alquiler"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_alquiler_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_alquiler_codigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_alquiler_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_alquiler_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCompromiso_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCompromiso_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCompromiso_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCompromiso_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCompromiso_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff_bus" runat="server" /></td></tr>
  <tr id="tr_documento" runat="server">
    <td>
      <asp:Label ID="lbl_id_documento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" />
      <asp:Label ID="lbl_mesVencido" runat="server"></asp:Label>
      <asp:DropDownList ID="drp_mesVencido" runat="server"></asp:DropDownList>
      <asp:RequiredFieldValidator ID="rfv_mesVencido" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_mesVencido"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_observaciones" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_observaciones" runat="server" />
      <asp:Label ID="lbl_estados" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estados" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
      <asp:Label ID="lbl_usuarioAsignado" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_usuarioAsignado" a_str_tabla="seg_usuario" runat="server" />
      <asp:Label ID="lbl_men" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
