<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_cat_catalogo_tempario_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_catalogo_tempario_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo_tempario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_catalogo_tempario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo_tempario" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_catalogo_tempario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_codigoInventario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigoInventario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_codigoInventario" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_codigoInventario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_catalogo_codigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_catalogo_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoServicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_familia" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subTipoCatalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subTipoCatalogo" a_str_tabla="cat_subTipoCatalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_impuesto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_impuesto" a_str_tabla="gen_impuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_duracionEstimada" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_duracionEstimada_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_duracionEstimada_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_duracionEstimada" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_duracionEstimada_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_duracionEstimada" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_duracionEstimada" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_duracionEstimada_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_duracionEstimada_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_enTaller" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_enTaller" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_enTaller" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_enTaller"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_detieneEquipos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_detieneEquipos" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_detieneEquipos" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_detieneEquipos"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_horasDetencion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horasDetencion_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horasDetencion_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horasDetencion" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_horasDetencion_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horasDetencion" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horasDetencion" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horasDetencion_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horasDetencion_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_precioVenta" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_precioVenta_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precioVenta" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precioVenta" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precioVenta_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precioVenta_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_facturaTodo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_facturaTodo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_facturaTodo" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_facturaTodo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_proyectar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_proyectar" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_proyectar" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_proyectar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_periodoDias" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_periodoDias_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_periodoDias_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_periodoDias" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_periodoDias_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_periodoDias" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_periodoDias"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_periodoDias" runat="server" FilterType="Numbers" TargetControlID="txt_periodoDias" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_periodoDias_bus" runat="server" FilterType="Numbers" TargetControlID="txt_periodoDias_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_periodoHoras" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_periodoHoras_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_periodoHoras_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_periodoHoras" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_periodoHoras_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_periodoHoras" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_periodoHoras"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_periodoHoras" runat="server" FilterType="Numbers" TargetControlID="txt_periodoHoras" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_periodoHoras_bus" runat="server" FilterType="Numbers" TargetControlID="txt_periodoHoras_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_esCiclico" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esCiclico" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_incluirMenores" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_incluirMenores" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_modoAjuste" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_modoAjuste" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
