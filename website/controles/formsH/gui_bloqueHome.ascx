<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/bloqueHome.ascx.vb" Inherits="website.samm_componentes.controles_seg_gui_bloqueHome" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_bloqueHome" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_bloqueHome" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_bloqueHome" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_bloqueHome"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_bloqueHome_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_bloqueHome_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_nombreControl" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nombreControl" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_nombreControl" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_nombreControl"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_urlBusqueda" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_urlBusqueda" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_urlBusqueda" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_urlBusqueda"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_urlNuevo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_urlNuevo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_urlNuevo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_urlNuevo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_orden_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_orden" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_orden"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" FilterType="Numbers" TargetControlID="txt_orden" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" FilterType="Numbers" TargetControlID="txt_orden_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_colorModulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_colorModulo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_colorModulo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_colorModulo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_esGenerico" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esGenerico" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_esGenerico" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_esGenerico"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje_estrategia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_filtro" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_filtro" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_actualizacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_actualizacion" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
