<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_cat_catalogo_otro.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_catalogo_otro" %>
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
  <tr><td><asp:Label ID="lbl_catalogo_otro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_catalogo_otro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo_otro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_catalogo_otro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_codigoInventario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigoInventario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_codigoInventario" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_codigoInventario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_catalogo_codigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_catalogo_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_id_familia" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subTipoCatalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subTipoCatalogo" a_str_tabla="cat_subTipoCatalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_impuesto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_impuesto" a_str_tabla="gen_impuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_unidad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_unidad" a_str_tabla="gen_unidad" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_precioVenta" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_precioVenta_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precioVenta" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precioVenta" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precioVenta_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precioVenta_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoConsecucion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoConsecucion_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoConsecucion_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoConsecucion" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoConsecucion_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoConsecucion" runat="server" FilterType="Numbers" TargetControlID="txt_tiempoConsecucion" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoConsecucion_bus" runat="server" FilterType="Numbers" TargetControlID="txt_tiempoConsecucion_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_esNacional" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esNacional" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esNacional" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esNacional"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_costo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_costo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_costo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_costo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_costo_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_costo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_costo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_costo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_costo_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_costo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_descripcion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_bloquearCostear" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_bloquearCostear" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_periodoAlquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_periodoAlquiler" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvperiodo" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_periodoAlquiler"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
