<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_doc_estadoTipoDocumento_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_estadoTipoDocumento_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/paletaColores.ascx" TagPrefix="uc" TagName="controles_general_paletaColores" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoTipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_estadoTipoDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_estadoTipoDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_estadoTipoDocumento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_estadoTipoDocumento_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoDocumento" a_str_tabla="doc_tipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_afectaIndicador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_afectaIndicador" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_afectaIndicador" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_afectaIndicador"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_editaDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_editaDocumento" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_editaDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_editaDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_Orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_Orden_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_Orden_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_Orden" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_Orden_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_Orden" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_Orden"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_Orden" runat="server" FilterType="Numbers" TargetControlID="txt_Orden" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_Orden_bus" runat="server" FilterType="Numbers" TargetControlID="txt_Orden_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_puedeRegresar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_puedeRegresar" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_puedeRegresar" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_puedeRegresar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_color" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_paletaColores ID="paleta_color" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_afectaInventario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_afectaInventario" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_afectaInventario" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_afectaInventario"></asp:RequiredFieldValidator></td></tr>
  <tr id="tr_permisos" runat="server">
    <td>
      <asp:Label ID="lbl_permisos" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_permisos" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_permisos" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_permisos"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_descripcion" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_descripcion" runat="server" />
      <asp:Label ID="lbl_sp" runat="server"></asp:Label>
      <asp:TextBox ID="txt_sp" runat="server" />
      <asp:Label ID="lbl_sp_ejecucionfinal" runat="server"></asp:Label>
      <asp:TextBox ID="txt_sp_ejecucionfinal" runat="server" />
      <asp:Label ID="lbl_tiempoEjecucion" runat="server"></asp:Label>
      <asp:TextBox ID="txt_tiempoEjecucion" runat="server" />
      <asp:Label ID="lbl_observacionesObligatorio" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_observacionesObligatorio" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_observacionesObligatorio" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_observacionesObligatorio"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_motivosObligatorio" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_motivosObligatorio" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
