<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/licencia.ascx.vb" Inherits="website.samm_componentes.controles_seg_lic_licencia" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_licencia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_licencia" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_licencia" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_licencia"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_licencia_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_licencia_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_serial" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_serial" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_serial" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_licencia_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_clave" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_clave" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_clave" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_clave"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicio_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicio_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInicio_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFin_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
