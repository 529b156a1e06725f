<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/rep_indicador_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_rep_indicador_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_indicador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_indicador" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_indicador_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_indicador_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_titulo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_descripcion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cabecera" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cabecera" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion1" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion2" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion3" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion3" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion4" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion4" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion5" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion5" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion6" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion6" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion7" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion7" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion8" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_seccion8" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
