<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_doc_pregunta_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_pregunta_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_pregunta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_pregunta" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_pregunta" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_pregunta"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_pregunta_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_pregunta_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_orden_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_orden" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_orden"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" FilterType="Numbers" TargetControlID="txt_orden" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" FilterType="Numbers" TargetControlID="txt_orden_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_activa" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_activa" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_activa" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_activa"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_valor_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_valor" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_valor_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" FilterType="Numbers" TargetControlID="txt_valor" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor_bus" runat="server" FilterType="Numbers" TargetControlID="txt_valor_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_evaluacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_evaluacion" a_str_tabla="doc_evaluacion" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
