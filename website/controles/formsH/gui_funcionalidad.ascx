<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gui_funcionalidad.ascx.vb" Inherits="website.samm_componentes.controles_seg_gui_funcionalidad" %>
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
  <tr><td><asp:Label ID="lbl_funcionalidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_funcionalidad" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_funcionalidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_funcionalidad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_funcionalidad_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_funcionalidad_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_funcionalidad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_funcionalidad" a_str_tabla="gui_funcionalidad" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoFuncionalidad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoFuncionalidad" a_str_tabla="gui_tipoFuncionalidad" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_urlImagen" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_urlImagen" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_urlFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_urlFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_targetUrl" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_targetUrl" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_url" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_url" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_toolTip" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_toolTip" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_esMenu" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esMenu" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esMenu" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esMenu"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_nombreControl" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nombreControl" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_nombreComando" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nombreComando" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_orden_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_orden" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_orden"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" FilterType="Numbers" TargetControlID="txt_orden" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" FilterType="Numbers" TargetControlID="txt_orden_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_esMVC" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rdl_esmvc" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esmevc" runat="server" Display="Dynamic" Text="*" ControlToValidate="rdl_esmvc"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
