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
    <tr><td><asp:GridView ID="grd_grupo" runat="server" AutoGenerateColumns="false" ShowHeader="false"><Columns><asp:TemplateField><ItemTemplate>
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:LinkButton ID="lnk_grupo" runat="server" CommandName='<%# Eval("detalle") %>' Text='<%# Eval("texto") %>'></asp:LinkButton></td>
            <td><asp:Label ID="lbl_valorgrupo" runat="server"></asp:Label></td>
            <td><samm:BotonImagen ID="btn_detalle" runat="server" SkinID="Detalle" CommandName="verDetalle" /> <samm:BotonImagen ID="btn_detalleSerializado" runat="server" SkinID="Detalle" CommandName="verDetalleSer" /></td></tr>
        <tr><td id="td_detalle" runat="server" colspan="3">
        <asp:GridView ID="grd_equipo" runat="server" AutoGenerateColumns="false" OnRowDataBound="grd_detalles_RowDataBound" OnRowCommand="grd_detalles_RowCommand"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
          <asp:CheckBox ID="chb_seleccionar" runat="server" Checked='<%# Eval("checked") %>' />
          <asp:HiddenField ID="hdd_iddetalle" runat="server" Value='<%# Eval("id_detalle") %>' /><asp:HiddenField ID="hdd_iditem" runat="server" Value='<%# Eval("id_itemtarifa") %>' />
          <asp:Label ID="lbl_idequipo" runat="server" Text='<%# Eval("id_equipo") %>' style="display:none"></asp:Label>
          <asp:Label ID="lbl_detalle" runat="server" Text='<%# Eval("detalle") %>'></asp:Label> <asp:Label ID="lbl_serial" runat="server" Text='<%# Eval("serial") %>'></asp:Label>
          <asp:Label ID="lbl_despacho" runat="server" Text='<%# Eval("despacho", "{0:dd/MM/yyyy}") %>'></asp:Label> <asp:Label ID="lbl_devolucion" runat="server" Text='<%# Eval("devolucion", "{0:dd/MM/yyyy}") %>'></asp:Label>
          <uc:controles_general_fechaAvanzada ID="fec_ultimaFactura" runat="server" FechaSeleccionada='<%# Eval("fechaUltimaFactura_fh") %>' /> <uc:controles_general_fechaAvanzada ID="fec_facturar" runat="server" FechaSeleccionada='<%# Eval("fechaAFacturar") %>' /> <uc:controles_general_fechaAvanzada ID="fec_ultimaLectura" runat="server" FechaSeleccionada='<%# Eval("ultimaLectura") %>' /> <asp:TextBox ID="txt_horometro" runat="server" Columns="6" />
          <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <asp:Label ID="lbl_periodoalquiler" runat="server" Text='<%# Eval("periodoalquiler") %>' style="display:none"></asp:Label>
          <asp:TextBox ID="txt_valor" runat="server" Columns="8" Text='<%# Eval("valor") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" TargetControlID="txt_valor" FilterType="Numbers, Custom" />
          <asp:TextBox ID="txt_descuento" runat="server" Columns="4" Text='<%# Eval("porcdto") %>' />
          <asp:TextBox ID="txt_multa" runat="server" Columns="8" Text='<%# Eval("valormulta") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_multa" runat="server" TargetControlID="txt_multa" FilterType="Numbers, Custom" />
          <asp:TextBox ID="txt_standBy" runat="server" Columns="4" Text='<%# Eval("standby") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_standBy" runat="server" TargetControlID="txt_standBy" FilterType="Numbers, Custom" />
          <asp:Label ID="lbl_cantidadAlquilada" runat="server" Text='<%# Eval("cantidad") %>'></asp:Label>
          <asp:Label ID="lbl_diascalculo" runat="server" Text='<%# Eval("diascalculo") %>'></asp:Label> <asp:Label ID="lbl_total" runat="server" Text='<%# Eval("total", "{0:N2}") %>'></asp:Label> <asp:Label ID="lbl_totalfac" runat="server"></asp:Label>
          <asp:ImageButton ID="imb_detalle" runat="server" SkinID="Detalle" /> <samm:BotonImagen ID="bti_calcular" runat="server" SkinID="Calcular" CommandName="calcular" />
        </ItemTemplate></asp:TemplateField></Columns></asp:GridView>
        <asp:GridView ID="grd_repuesto" runat="server" AutoGenerateColumns="false" OnRowDataBound="grd_detalles_RowDataBound" OnRowCommand="grd_detalles_RowCommand"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
          <asp:CheckBox ID="chb_seleccionar" runat="server" Checked='<%# Eval("checked") %>' />
          <asp:HiddenField ID="hdd_iddetalle" runat="server" Value='<%# Eval("id_detalle") %>' /><asp:HiddenField ID="hdd_iditem" runat="server" Value='<%# Eval("id_itemtarifa") %>' />
          <asp:Label ID="lbl_idcatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_detalle" runat="server" Text='<%# Eval("detalle") %>'></asp:Label>
          <asp:Label ID="lbl_despacho" runat="server" Text='<%# Eval("despacho", "{0:dd/MM/yyyy}") %>'></asp:Label> <asp:Label ID="lbl_devolucion" runat="server" Text='<%# Eval("devolucion", "{0:dd/MM/yyyy}") %>'></asp:Label>
          <uc:controles_general_fechaAvanzada ID="fec_ultimaFactura" runat="server" FechaSeleccionada='<%# Eval("fechaUltimaFactura_fh") %>' /> <uc:controles_general_fechaAvanzada ID="fec_facturar" runat="server" FechaSeleccionada='<%# Eval("fechaAFacturar") %>' /> <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <asp:Label ID="lbl_periodoalquiler" runat="server" Text='<%# Eval("periodoalquiler") %>' style="display:none"></asp:Label>
          <asp:TextBox ID="txt_valor" runat="server" Columns="8" Text='<%# Eval("valor") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" TargetControlID="txt_valor" FilterType="Numbers, Custom" />
          <asp:TextBox ID="txt_descuento" runat="server" Columns="4" Text='<%# Eval("porcdto") %>' />
          <asp:TextBox ID="txt_multa" runat="server" Columns="8" Text='<%# Eval("valormulta") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_multa" runat="server" TargetControlID="txt_multa" FilterType="Numbers, Custom" />
          <asp:TextBox ID="txt_standBy" runat="server" Columns="4" Text='<%# Eval("standby") %>' />
          <asp:TextBox ID="txt_cantidad" runat="server" Columns="4" Text='<%# Eval("cantidad") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" TargetControlID="txt_cantidad" FilterType="Numbers, Custom" />
          <asp:Label ID="lbl_cantidadAlquilada" runat="server" Text='<%# Eval("cantidad") %>'></asp:Label>
          <asp:Label ID="lbl_diascalculo" runat="server" Text='<%# Eval("diascalculo") %>'></asp:Label> <asp:Label ID="lbl_total" runat="server" Text='<%# Eval("total", "{0:N2}") %>'></asp:Label> <asp:Label ID="lbl_totalfac" runat="server"></asp:Label>
          <asp:ImageButton ID="imb_detalle" runat="server" SkinID="Detalle" /> <samm:BotonImagen ID="bti_calcular" runat="server" SkinID="Calcular" CommandName="calcular" />
        </ItemTemplate></asp:TemplateField></Columns></asp:GridView>
        <asp:GridView ID="grd_evento" runat="server" AutoGenerateColumns="false" OnRowDataBound="grd_detalles_RowDataBound" OnRowCommand="grd_detalles_RowCommand"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
          <asp:CheckBox ID="chb_seleccionar" runat="server" Checked='<%# Eval("checked") %>' />
          <asp:HiddenField ID="hdd_iddetalle" runat="server" Value='<%# Eval("id_detalle") %>' /><asp:HiddenField ID="hdd_iditem" runat="server" Value='<%# Eval("id_itemfactura") %>' />
          <asp:HiddenField ID="hdd_iditemALQ" runat="server" Value='<%# Eval("id_itemALQ") %>' /><asp:HiddenField ID="hdd_documentoFALTA" runat="server" Value='<%# Eval("id_documentoFALTA") %>' /><asp:HiddenField ID="hdd_id" runat="server" Value='<%# Eval("id_evento") %>' />
          <asp:Label ID="lbl_idcatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_detalle" runat="server" Text='<%# Eval("detalle") %>'></asp:Label> <asp:Label ID="lbl_catalogo" runat="server" Text='<%# Eval("catalogo") %>'></asp:Label>
          <asp:Label ID="lbl_fechaevento" runat="server" Text='<%# Eval("fechaevento") %>'></asp:Label> <asp:Label ID="lbl_fechaeventofin" runat="server" Text='<%# Eval("fechaeventofin") %>'></asp:Label>
          <asp:Label ID="lbl_precio" runat="server" Text='<%# Eval("precio") %>'></asp:Label> <asp:Label ID="lbl_cantidad" runat="server" Text='<%# Eval("cantidad") %>'></asp:Label> <asp:Label ID="lbl_dto" runat="server" Text='<%# Eval("descuento") %>'></asp:Label>
          <asp:Label ID="lbl_total" runat="server" Text='<%# Eval("total", "{0:N2}") %>'></asp:Label>
        </ItemTemplate></asp:TemplateField></Columns></asp:GridView>
        <asp:GridView ID="grd_adicional" runat="server" AutoGenerateColumns="false" OnRowDataBound="grd_detalles_RowDataBound" OnRowCommand="grd_detalles_RowCommand"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
          <asp:CheckBox ID="chb_seleccionar" runat="server" Checked='<%# Eval("checked") %>' />
          <asp:HiddenField ID="hdd_iddetalle" runat="server" Value='<%# Eval("id_item") %>' /><asp:HiddenField ID="hdd_iditem" runat="server" Value='<%# Eval("id_item") %>' />
          <asp:Label ID="lbl_idcatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_item" runat="server" Text='<%# Eval("item") %>'></asp:Label>
          <uc:controles_general_fechaAvanzada ID="fec_inicio" runat="server" FechaSeleccionada='<%# Eval("fechainicio") %>' /> <uc:controles_general_fechaAvanzada ID="fec_fin" runat="server" FechaSeleccionada='<%# Eval("fechafin") %>' /> <asp:TextBox ID="txt_valor" runat="server" Columns="8" Text='<%# Eval("valor") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" TargetControlID="txt_valor" FilterType="Numbers, Custom" />
          <asp:TextBox ID="txt_descuento" runat="server" Columns="4" Text='<%# Eval("porcdto") %>' />
          <asp:Label ID="lbl_cantidadplaneado" runat="server" Text='<%# Eval("cantidadplaneado") %>'></asp:Label>
          <asp:TextBox ID="txt_cantidad" runat="server" Columns="4" Text='<%# Eval("cantidad") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" TargetControlID="txt_cantidad" FilterType="Numbers, Custom" />
          <asp:Label ID="lbl_totalfac" runat="server" Text='<%# Eval("totaleje", "{0:N2}") %>'></asp:Label> <asp:Label ID="lbl_total" runat="server" Text='<%# Eval("total", "{0:N2}") %>'></asp:Label>
          <asp:TextBox ID="txt_fecha" runat="server" Columns="10" /> <samm:BotonImagen ID="bti_calcular" runat="server" SkinID="Calcular" CommandName="calcular" />
        </ItemTemplate></asp:TemplateField></Columns></asp:GridView>
        </td></tr>
      </table>
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Label ID="lbl_aplicarfecha" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_aplicarAtodas" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_calcularLiquidacion" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="btn_recalcular" runat="server" SkinID="Calcular" /></td></tr>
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
    <tr><td><samm:BotonImagen ID="btn_liquidar" runat="server" SkinID="Liquidar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  </table>
</asp:Content>
