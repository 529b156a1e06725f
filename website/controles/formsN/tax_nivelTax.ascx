<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_tax_nivelTax_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_tax_nivelTax_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_nivelTax" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nivelTax" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_nivelTax" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_nivelTax"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_nivelTax_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nivelTax_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_nivelTax" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_nivelTax" a_str_tabla="tax_nivelTax" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tabla" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tabla" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tabla" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tabla"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_filtro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_filtro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_filtro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_filtro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_columnaPrincipal" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_columnaPrincipal" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_columnaPrincipal" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_columnaPrincipal"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esEquipo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esEquipo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esEquipo" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esEquipo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
