<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_com_comision.ascx.vb" Inherits="website.samm_componentes.controles_seg_com_comision" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_comision" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_comision" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_comision" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_comision"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_comision_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_comision_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_descuentoMaximo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_descuentoMaximo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_descuentoMaximo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descuentoMaximo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_descuentoMaximo_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuentoMaximo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_descuentoMaximo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuentoMaximo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_descuentoMaximo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_descuentoMinimo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_descuentoMinimo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_descuentoMinimo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descuentoMinimo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_descuentoMinimo_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuentoMinimo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_descuentoMinimo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_descuentoMinimo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_descuentoMinimo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cargo" a_str_tabla="seg_cargo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subTipoCatalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subTipoCatalogo" a_str_tabla="cat_subTipoCatalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_costear" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_costear" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_costear" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_costear"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_nivelNegocio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_nivelNegocio_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_nivelNegocio_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nivelNegocio" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_nivelNegocio_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_nivelNegocio" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_nivelNegocio"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_nivelNegocio" runat="server" FilterType="Numbers" TargetControlID="txt_nivelNegocio" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_nivelNegocio_bus" runat="server" FilterType="Numbers" TargetControlID="txt_nivelNegocio_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_porc_comision" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porc_comision_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porc_comision_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_porc_comision" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_porc_comision_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_porc_comision" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porc_comision"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porc_comision" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_porc_comision" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porc_comision_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_porc_comision_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_condicion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_condicion" a_str_tabla="doc_condicion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_opcionCondicion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_opcionCondicion" a_str_tabla="doc_opcionCondicion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
