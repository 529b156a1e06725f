<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_detalleTempario.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_detalleTempario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_detalleTempario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleTempario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_detalleTempario" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_detalleTempario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_detalleTempario_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleTempario_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo_tempario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_pruebaCheckList" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_pruebaCheckList" a_str_tabla="cat_pruebaCheckList" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_Sistema" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_Sistema" a_str_tabla="cat_sistema" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_detalleTempario_padre" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_detalleTempario_padre" a_str_tabla="cat_detalleTempario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadEstandar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadEstandar_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadEstandar_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadEstandar" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadEstandar_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidadEstandar" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidadEstandar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadEstandar" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_cantidadEstandar" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadEstandar_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_cantidadEstandar_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_orden_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_orden" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_orden"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" FilterType="Numbers" TargetControlID="txt_orden" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" FilterType="Numbers" TargetControlID="txt_orden_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadTropicalizada" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadTropicalizada_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadTropicalizada_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadTropicalizada" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadTropicalizada_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidadTropicalizada" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidadTropicalizada"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadTropicalizada" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_cantidadTropicalizada" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidadTropicalizada_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_cantidadTropicalizada_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
