<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_rep_reporte.ascx.vb" Inherits="website.samm_componentes.controles_seg_rep_reporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_reporte" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_reporte" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_reporte"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_reporte_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_reporte_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_funcionalidad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_funcionalidad" a_str_tabla="gui_funcionalidad" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_esFormato" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esFormato" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esFormato" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esFormato"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tieneGraficos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_tieneGraficos" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tieneGraficos" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_tieneGraficos"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_basica" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_basica" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_basica"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
