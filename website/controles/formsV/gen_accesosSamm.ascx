<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gen_accesosSamm.ascx.vb" Inherits="website.samm_componentes.controles_seg_gen_accesosSamm" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_accesosSamm" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_accesosSamm" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_accesosSamm" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_accesosSamm"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_accesosSamm_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_accesosSamm_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_direccionIP" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_direccionIP" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_direccionIP" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_direccionIP"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esHijo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esHijo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esHijo" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esHijo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esSalida" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esSalida" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esSalida" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esSalida"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_edita" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_edita" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_edita" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_edita"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
