<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_ter_tercero.ascx.vb" Inherits="website.samm_componentes.controles_seg_ter_tercero" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_esProspecto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esProspecto" runat="server" AutoPostBack="true"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esProspecto" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esProspecto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tercero" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tercero" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tercero"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tercero_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tercero_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tercero_nombreCorto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tercero_nombreCorto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tercero_nombreCorto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tercero_nombreCorto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tercero_nit" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tercero_nit" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tercero_nit" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tercero_nit"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RegularExpressionValidator ID="rev_nit" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tercero_nit"></asp:RegularExpressionValidator></td></tr>
  <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_estadoTercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoTercero" a_str_tabla="ter_estadoTercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_listaprecios" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_listaprecios" a_str_tabla="cat_listaPrecio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_formaPago" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_formaPago" a_str_tabla="doc_formaPago" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaEntrega" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_fechaEntrega" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_subtotal" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_fechaEntrega"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_subtotal" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_fechaEntrega" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_naturalezaTercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_naturalezaTercero" a_str_tabla="ter_naturalezaTercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_sector" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_sector" a_str_tabla="ter_sector" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_esCliente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esCliente" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esCliente" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esCliente"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esProveedor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esProveedor" runat="server" AutoPostBack="true"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esProveedor" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esProveedor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esTransportador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esTransportador" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esTransportador" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esTransportador"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esFabricante" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esFabricante" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esFabricante" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esFabricante"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esEmpresaPropia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esEmpresaPropia" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esEmpresaPropia" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esEmpresaPropia"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_direccion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_direccion" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_direccion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_direccion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_contacto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_contacto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_telefono" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_telefono" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_telefono" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_telefono"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_fax" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_fax" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_email" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_email" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_website" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_website" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_representante" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_representante" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_notas" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_notas" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_clasificacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_clasificacion" runat="server" /></td></tr>
  <tr id="tr_crearDocumento" runat="server">
    <td>
      <asp:Label ID="lbl_crearCotizacion" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_subtipoCotizacion" a_str_tabla="doc_subtipoDocumento" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
