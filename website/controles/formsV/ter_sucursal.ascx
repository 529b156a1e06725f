<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_ter_sucursal.ascx.vb" Inherits="website.samm_componentes.controles_seg_ter_sucursal" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_sucursal" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_sucursal" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_sucursal"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_sucursal_codigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_sucursal_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_sucursal_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_codigorecursiva" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigorecursiva" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_listaprecios" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_listaprecios" a_str_tabla="cat_listaPrecio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_usuario_asesor" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario_asesor" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_usuario_tecnico" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario_tecnico" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto" runat="server" /></td></tr>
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
  <tr id="Tr1" runat="server">
    <td>
      <asp:Label ID="lbl_paraVenta" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_paraVenta" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_paraVenta" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_paraVenta"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr id="Tr2" runat="server">
    <td>
      <asp:Label ID="lbl_paraSoporte" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_paraSoporte" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_paraSoporte" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_paraSoporte"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr id="Tr3" runat="server">
    <td>
      <asp:Label ID="lbl_paraAlquiler" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_paraAlquiler" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_paraAlquiler" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_paraAlquiler"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_id_estadoTercero" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estadoTercero" a_str_tabla="ter_estadoTercero" runat="server" />
      <asp:Label ID="lbl_sucursales" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
