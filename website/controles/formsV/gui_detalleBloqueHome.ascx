<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_gui_detalleBloqueHome.ascx.vb" Inherits="website.samm_componentes.controles_seg_gui_detalleBloqueHome" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_detalleBloqueHome" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleBloqueHome" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_detalleBloqueHome" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_detalleBloqueHome"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_detalleBloqueHome_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_detalleBloqueHome_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_bloqueHome" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_bloqueHome" a_str_tabla="gui_bloqueHome" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoCampo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tipoCampo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tipoCampo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoCampo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoCampo_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tipoCampo" runat="server" FilterType="Numbers" TargetControlID="txt_tipoCampo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tipoCampo_bus" runat="server" FilterType="Numbers" TargetControlID="txt_tipoCampo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_orden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_orden_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_orden_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" FilterType="Numbers" TargetControlID="txt_orden" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" FilterType="Numbers" TargetControlID="txt_orden_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoBloqueHome" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tipoBloqueHome_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tipoBloqueHome_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoBloqueHome" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_tipoBloqueHome_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tipoBloqueHome" runat="server" FilterType="Numbers" TargetControlID="txt_tipoBloqueHome" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_tipoBloqueHome_bus" runat="server" FilterType="Numbers" TargetControlID="txt_tipoBloqueHome_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_estrategiaFecha" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_estrategiaFecha_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_estrategiaFecha_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_estrategiaFecha" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_estrategiaFecha_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_estrategiaFecha" runat="server" FilterType="Numbers" TargetControlID="txt_estrategiaFecha" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_estrategiaFecha_bus" runat="server" FilterType="Numbers" TargetControlID="txt_estrategiaFecha_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_itemsTab" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_itemsTab_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_itemsTab_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_itemsTab" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_itemsTab_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_itemsTab" runat="server" FilterType="Numbers" TargetControlID="txt_itemsTab" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_itemsTab_bus" runat="server" FilterType="Numbers" TargetControlID="txt_itemsTab_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_posicionTab" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_posicionTab_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_posicionTab_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_posicionTab" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_posicionTab_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_posicionTab" runat="server" FilterType="Numbers" TargetControlID="txt_posicionTab" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_posicionTab_bus" runat="server" FilterType="Numbers" TargetControlID="txt_posicionTab_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_ordenResultados" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_resultados" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje_estrategia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
