<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_doc_tarea_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_tarea_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tarea" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tarea" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tarea" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tarea"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tarea_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tarea_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cargo" a_str_tabla="seg_cargo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaPlaneada_fh" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaPlaneada_fh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaPlaneada_fh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaPlaneada_fh" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaPlaneada_fh_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeAvance" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeAvance_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_porcentajeAvance_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeAvance" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_porcentajeAvance_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_porcentajeAvance" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeAvance"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeAvance" runat="server" FilterType="Numbers" TargetControlID="txt_porcentajeAvance" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeAvance_bus" runat="server" FilterType="Numbers" TargetControlID="txt_porcentajeAvance_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_documento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
