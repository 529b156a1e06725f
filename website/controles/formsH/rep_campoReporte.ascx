<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/campoReporte.ascx.vb" Inherits="website.samm_componentes.controles_seg_rep_campoReporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_campoReporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_campoReporte" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_campoReporte" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_campoReporte"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_campoReporte_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_campoReporte_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_reporte" a_str_tabla="rep_reporte" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoCampoReporte" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoCampoReporte" a_str_tabla="rep_tipoCampoReporte" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tabla" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tabla" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tabla" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tabla"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_valorDefecto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valorDefecto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valorDefecto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valorDefecto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esParametro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esParametro" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esParametro" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esParametro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esSerie" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esSerie" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esSerie" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esSerie"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
