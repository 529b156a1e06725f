<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/liquidacionAlquiler.aspx.vb" Inherits="website.samm_web.forms_alq_liquidacionAlquiler" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_popup ID="pop_liquidacion" runat="server" /></td></tr>
    <tr><td><uc:controles_general_informacion ID="inf_informacion" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_alquileres" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_alquiler" a_str_tabla="equ_alquiler" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chk_sucursalActual" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Panel ID="pnl_detalle" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:GridView ID="grd_grupo" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_valorgrupo" runat="server"></asp:Label> <samm:BotonImagen ID="btn_detalle" runat="server" /> <div id="td_detalle" runat="server"></div> <asp:LinkButton ID="lnk_grupo" runat="server"></asp:LinkButton> <samm:BotonImagen ID="btn_detalleSerializado" runat="server" /> <asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:HiddenField ID="hdd_iddetalle" runat="server" /> <asp:Label ID="fec_facturar" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_multa" runat="server" TargetControlID="txt_multa" /> <asp:TextBox ID="txt_multa" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_standBy" runat="server" TargetControlID="txt_standBy" /> <asp:TextBox ID="txt_standBy" runat="server" /> <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" TargetControlID="txt_valor" /> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_descuento" runat="server" /> <asp:ImageButton ID="imb_detalle" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" TargetControlID="txt_cantidad" /> <asp:TextBox ID="txt_cantidad" runat="server" /> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label> <asp:Label ID="lbl_periodoalquiler" runat="server"></asp:Label> <asp:Label ID="lbl_cantidadAlquilada" runat="server"></asp:Label> <asp:Label ID="lbl_idequipo" runat="server"></asp:Label> <asp:Label ID="lbl_despacho" runat="server"></asp:Label> <asp:Label ID="lbl_devolucion" runat="server"></asp:Label> <asp:Label ID="fec_UltimaFactura" runat="server"></asp:Label> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="fec_ultimaLectura" runat="server"></asp:Label> <asp:Label ID="lbl_total" runat="server"></asp:Label> <asp:Label ID="lbl_diascalculo" runat="server"></asp:Label> <asp:Label ID="lbl_precio" runat="server"></asp:Label> <asp:Label ID="lbl_cantidad" runat="server"></asp:Label> <asp:Label ID="lbl_dto" runat="server"></asp:Label> <asp:Label ID="lbl_fechaevento" runat="server"></asp:Label> <asp:Label ID="lbl_fechaeventofin" runat="server"></asp:Label> <asp:HiddenField ID="hdd_iditemALQ" runat="server" /> <asp:HiddenField ID="hdd_documentoFALTA" runat="server" /> <asp:HiddenField ID="hdd_iditem" runat="server" /> <asp:Label ID="fec_inicio" runat="server"></asp:Label> <asp:Label ID="fec_fin" runat="server"></asp:Label> <asp:Label ID="fec_ultimaFactura" runat="server"></asp:Label> <asp:TextBox ID="txt_standby" runat="server" /> <asp:Label ID="lbl_totalfac" runat="server"></asp:Label> <asp:Label ID="lbl_cantidadplaneado" runat="server"></asp:Label> <asp:TextBox ID="txt_fecha" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Label ID="lbl_aplicarfecha" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_aplicarAtodas" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_calcularLiquidacion" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="btn_recalcular" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="pnl_liquidacion" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_ttotalALQ" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_totalALQ" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_liquidaciones" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drp_preliquidaciones" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><asp:CheckBox ID="chk_sucursalLiq" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_subtipos" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipo" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechaFactura" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFactura" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursalcliente" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_succliente" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_numfactura" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_numFactura" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="btn_liquidar" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  </table>
</asp:Content>
