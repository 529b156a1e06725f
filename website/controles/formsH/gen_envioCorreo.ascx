<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gen_envioCorreo.ascx.vb" Inherits="website.samm_componentes.controles_seg_gen_envioCorreo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_envioCorreo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_envioCorreo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_envioCorreo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_envioCorreo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_envioCorreo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_envioCorreo_codigo" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_envioCorreo_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_envioCorreo_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_envioCorreo_plantilla" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_envioCorreo_plantilla" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_envioCorreo_plantilla" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_envioCorreo_plantilla"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tabla" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tabla" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadCorreos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadCorreos_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadCorreos_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadCorreos" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadCorreos_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidadCorreos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidadCorreos"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadCorreos" runat="server" FilterType="Numbers" TargetControlID="txt_cantidadCorreos" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadCorreos_bus" runat="server" FilterType="Numbers" TargetControlID="txt_cantidadCorreos_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoXcorreos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoXcorreos_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoXcorreos_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoXcorreos" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoXcorreos_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tiempoXcorreos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tiempoXcorreos"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoXcorreos" runat="server" FilterType="Numbers" TargetControlID="txt_tiempoXcorreos" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoXcorreos_bus" runat="server" FilterType="Numbers" TargetControlID="txt_tiempoXcorreos_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadReintento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadReintento_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadReintento_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadReintento" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadReintento_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidadReintento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidadReintento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadReintento" runat="server" FilterType="Numbers" TargetControlID="txt_cantidadReintento" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadReintento_bus" runat="server" FilterType="Numbers" TargetControlID="txt_cantidadReintento_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_estrategia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_estrategia_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_estrategia_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_estrategia" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_estrategia_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_estrategia" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_estrategia"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_estrategia" runat="server" FilterType="Numbers" TargetControlID="txt_estrategia" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_estrategia_bus" runat="server" FilterType="Numbers" TargetControlID="txt_estrategia_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_estadoTipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoTipoDocumento" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_reporte" a_str_tabla="rep_reporte" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_correoAdicional" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_correoAdicional" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_plantillaAdjunto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_plantillaAdjunto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_adjuntarArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_adjuntarArchivo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_adjuntarArchivo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_adjuntarArchivo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_adjuntarArchivo_bus" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
