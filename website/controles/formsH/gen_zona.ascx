<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gen_zona.ascx.vb" Inherits="website.samm_componentes.controles_seg_gen_zona" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_zona" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_zona" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_zona"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_zona_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_zona_codigo_auto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_zona_codigo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_zona_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_zona_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_codigoExterno" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigoExterno" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoDesplazamiento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoDesplazamiento_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tiempoDesplazamiento_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoDesplazamiento" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_tiempoDesplazamiento_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoDesplazamiento" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_tiempoDesplazamiento" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoDesplazamiento_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_tiempoDesplazamiento_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_nivel" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_nivel_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_nivel_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nivel" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_nivel_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_nivel" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_nivel"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_nivel" runat="server" FilterType="Numbers" TargetControlID="txt_nivel" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_nivel_bus" runat="server" FilterType="Numbers" TargetControlID="txt_nivel_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
