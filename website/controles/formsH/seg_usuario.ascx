<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_seg_usuario.ascx.vb" Inherits="website.samm_componentes.controles_seg_seg_usuario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_usuario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_usuario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_usuario" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_usuario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_usuario_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_usuario_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_perfil" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_perfil" a_str_tabla="seg_perfil" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cargo" a_str_tabla="seg_cargo" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_esAdmin" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_esTecnico" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_esCoordinador" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_esComercial" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_jefeUsuario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_jefeUsuario" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_grupo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_grupo" a_str_tabla="seg_grupo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_nombre" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nombre" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_identificacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_identificacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_profesion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_profesion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_email" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_email" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_email" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_email"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RegularExpressionValidator ID="rev_email" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_email" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"></asp:RegularExpressionValidator></td></tr>
  <tr><td><asp:Label ID="lbl_direccion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_direccion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_telefono" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_telefono" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_costoHora" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_costoHora_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_costoHora_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_costoHora" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_costoHora_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_costoHora" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_costoHora" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_costoHora_bus" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_costoHora_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeComision" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeComision_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeComision_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeComision" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeComision_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeComision" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_porcentajeComision" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeComision_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_porcentajeComision_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_accesoActivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_accesoActivo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_cambiarClave" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_cambiarClave" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_aplicaRecargo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_aplicaRecargo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_aplicaRecargo" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_aplicaRecargo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_sexo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_sexo" runat="server"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_sexo" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_sexo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_habilitado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_habilitado" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mansajeError" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
