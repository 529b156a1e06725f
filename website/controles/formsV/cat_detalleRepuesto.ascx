<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_cat_detalleRepuesto.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_detalleRepuesto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_detalleRepuesto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleRepuesto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_detalleRepuesto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_detalleRepuesto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_detalleRepuesto_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleRepuesto_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo_repuesto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo_repuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo_repuesto_hijo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo_repuesto_hijo" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidad" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidad_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_cantidad" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_cantidad_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
