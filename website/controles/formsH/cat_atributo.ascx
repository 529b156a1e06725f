<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_cat_atributo.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_atributo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_atributo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_atributo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_atributo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_atributo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_atributo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_atributo_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_seccionAtributo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_seccionAtributo" a_str_tabla="cat_seccionAtributo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_esVariable" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esVariable" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esVariable" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esVariable"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_resaltado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_resaltado" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_resaltado" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_resaltado"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_valorMinimo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorMinimo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valorMinimo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valorMinimo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valorMinimo_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorMinimo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorMinimo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorMinimo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_valorMinimo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_ValorMaximo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ValorMaximo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ValorMaximo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_ValorMaximo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_ValorMaximo_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_ValorMaximo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_ValorMaximo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_ValorMaximo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_ValorMaximo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoAtributo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoAtributo" a_str_tabla="equ_tipoAtributo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_unidad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_unidad" a_str_tabla="gen_unidad" runat="server" /></td></tr>
  <tr id="tr_nombreControl" runat="server">
    <td>
      <asp:Label ID="lbl_nombreControl" runat="server"></asp:Label>
      <asp:TextBox ID="txt_nombreControl" runat="server" />
      <asp:Label ID="lbl_esObligatorio" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_esObligatorio" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_esObligatorio" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esObligatorio"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
