<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_cat_catalogo_repuesto.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_catalogo_repuesto" %>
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
  <tr><td><asp:Label ID="lbl_catalogo_repuesto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_catalogo_repuesto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo_repuesto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_catalogo_repuesto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_codigoInventario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigoInventario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_codigoInventario" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_codigoInventario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_catalogo_codigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_catalogo_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_id_marca" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_marca" a_str_tabla="cat_marca" runat="server" /></td></tr>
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
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precioVenta_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_precioVenta_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_peso" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_peso_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_peso_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_peso" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_peso_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_peso" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_peso" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_peso_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_peso_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_garantiaDias" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_garantiaDias_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_garantiaDias_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_garantiaDias" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_garantiaDias_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_garantiaDias" runat="server" FilterType="Numbers" TargetControlID="txt_garantiaDias" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_garantiaDias_bus" runat="server" FilterType="Numbers" TargetControlID="txt_garantiaDias_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_garantiaHoras" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_garantiaHoras_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_garantiaHoras_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_garantiaHoras" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_garantiaHoras_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_garantiaHoras" runat="server" FilterType="Numbers" TargetControlID="txt_garantiaHoras" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_garantiaHoras_bus" runat="server" FilterType="Numbers" TargetControlID="txt_garantiaHoras_bus" /></td></tr>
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
  <tr><td><asp:Label ID="lbl_vigente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_vigente" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_vigente" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_vigente"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_descripcion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_bloquearCostear" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_bloquearCostear" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_bloquearCostear" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_bloquearCostear"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
