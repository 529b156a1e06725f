<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_seccionAtributo.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_seccionAtributo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccionAtributo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_seccionAtributo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_seccionAtributo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_seccionAtributo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_seccionAtributo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_seccionAtributo_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_orden_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_orden" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_orden"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" FilterType="Numbers" TargetControlID="txt_orden" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" FilterType="Numbers" TargetControlID="txt_orden_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_idusoSeccionAtributo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_idUsoSeccionAtributo" a_str_tabla="cat_usoSeccionAtributo" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
