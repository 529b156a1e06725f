<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_cat_listaPrecio.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_listaPrecio" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_listaPrecio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_listaPrecio" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_listaPrecio" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_listaPrecio"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_listaPrecio_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_listaPrecio_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_esPrivado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esPrivado" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esPrivado" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esPrivado"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_moneda_listaprecio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_moneda_listaprecio" a_str_tabla="gen_moneda" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeDescuento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeDescuento_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeDescuento_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeDescuento" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeDescuento_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_porcentajeDescuento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeDescuento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_paraCompra" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_paraCompra" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_paraCompra" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_paraCompra"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
