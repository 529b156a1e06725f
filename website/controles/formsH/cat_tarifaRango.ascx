<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_cat_tarifaRango.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_tarifaRango" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tarifaRango" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tarifaRango" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tarifaRango" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tarifaRango"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tarifaRango_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tarifaRango_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tarifa" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tarifa" a_str_tabla="cat_tarifa" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_rangoInicio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_rangoInicio_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_rangoInicio_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_rangoInicio" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_rangoInicio_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoInicio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_rangoInicio" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoInicio_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_rangoInicio_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_rangoFin" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_rangoFin_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_rangoFin_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_rangoFin" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_rangoFin_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoFin" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_rangoFin" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoFin_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_rangoFin_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_precio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precio_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precio_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_precio" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_precio_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precio" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_precio_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
