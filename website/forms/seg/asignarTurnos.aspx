<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/seg_asignarTurnos.aspx.vb" Inherits="website.samm_web.forms_seg_asignarTurnos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/calendario.ascx" TagPrefix="uc" TagName="controles_general_calendario" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/ort/inc_seleccionarOT.ascx" TagPrefix="uc" TagName="controles_ort_inc_seleccionarOT" %>
<%@ Register Src="~/controles/ort/inc_busquedaOtProgramacion.ascx" TagPrefix="uc" TagName="controles_ort_inc_busquedaOtProgramacion" %>
<%@ Register Src="~/controles/ort/inc_seleccionarTecnico.ascx" TagPrefix="uc" TagName="controles_ort_inc_seleccionarTecnico" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_calendario ID="Calendario4meses1" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="popInterno" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="panTabla" runat="server"></asp:Panel></td></tr>
    <tr><td><uc:controles_ort_inc_seleccionarOT ID="Inc_seleccionarOT1" runat="server" /></td></tr>
    <tr><td><uc:controles_ort_inc_busquedaOtProgramacion ID="busquedaOtProgramacion1" runat="server" /></td></tr>
    <tr><td><asp:Image ID="Image1" runat="server" /></td></tr>
    <tr><td><uc:controles_ort_inc_seleccionarTecnico ID="Inc_seleccionarTecnico1" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><ajaxToolkit:CollapsiblePanelExtender ID="colTecnicos" runat="server" /></td></tr>
    <tr><td><ajaxToolkit:SliderExtender ID="SliderExtender1" runat="server" TargetControlID="TextBox1" /></td></tr>
    <tr><td><asp:TextBox ID="TextBox1" runat="server" /></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="FechaAvanzada1" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="btiDisponibilidades" runat="server" SkinID="Mostrar" OnClick="btiDisponibilidades_Click" /></td></tr>
    <tr><td><samm:BotonImagen ID="btiProgramacionAutomatica" runat="server" SkinID="Generar" OnClick="btiProgramacionAutomatica_Click" /></td></tr>
    <tr><td><samm:BotonImagen ID="btiImprimir" runat="server" SkinID="Imprimir" /></td></tr>
    <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" OnClick="btiCerrarEliminarProgramacion_Click" /></td></tr>
    <tr><td><asp:Label ID="lbl_horarioLaboralNormal" runat="server"></asp:Label></td></tr>
    <tr><td><asp:CheckBox ID="chb_calendarioCompleto" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:CheckBox ID="chkNoDisponibles" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkDisponibles" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkProgramadas" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkReportadas" runat="server" /></td></tr>
    <tr><td><asp:HiddenField ID="hddIdProgramacion" runat="server" /></td></tr>
    <tr><td><asp:HiddenField ID="hddDatosHueco" runat="server" /></td></tr>
    <tr><td><asp:LinkButton ID="lnkSeleccionarProgramacion" runat="server"></asp:LinkButton></td></tr>
    <tr><td><asp:LinkButton ID="lnk_seleccionarBlanco" runat="server" OnClick="lnk_seleccionarBlanco_Click"></asp:LinkButton></td></tr>
    <tr><td><asp:HiddenField ID="hddFecha" runat="server" /></td></tr>
    <tr><td><asp:LinkButton ID="lnk_fecha" runat="server"></asp:LinkButton></td></tr>
    <tr><td><asp:GridView ID="grvSemana" runat="server"></asp:GridView></td></tr>
  </table>
</asp:Content>
