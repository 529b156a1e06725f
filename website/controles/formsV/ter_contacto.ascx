<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_ter_contacto.ascx.vb" Inherits="website.samm_componentes.controles_seg_ter_contacto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_contacto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contacto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_contacto_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cargo_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cargo_contacto" a_str_tabla="ter_cargoContacto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_contacto_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto_cargo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_usuario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_telefono" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_telefono" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_telefono" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_telefono"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_Fax" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_Fax" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_Email" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_Email" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_Direccion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_Direccion" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_Direccion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_Direccion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_telefonoMovil" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_telefonoMovil" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_accesoActivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_accesoActivo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_accesoActivo" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_accesoActivo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
