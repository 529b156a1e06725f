<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gas_detalleGasto_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_gas_detalleGasto_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_gasto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_gasto" a_str_tabla="gas_gasto" runat="server" /></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_gasto_gasto" a_str_tabla="gas_gasto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hid_hidPrecio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidad" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidad_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_cantidad" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_cantidad_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_detalleGasto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleGasto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_detalleGasto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_detalleGasto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_detalleGasto_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleGasto_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valor" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valor_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valor" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valor_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_ot" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_ot" a_str_tabla="doc_documento.ot" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
