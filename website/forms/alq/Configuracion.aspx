<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/forms_alq_Configuracion.aspx.vb" Inherits="website.samm_web.forms_alq_Configuracion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><ajaxToolkit:CollapsiblePanelExtender ID="clp_equipo" runat="server" TargetControlID="pnl_equipo" /></td></tr>
    <tr><td><asp:Label ID="lbl_tequipo" runat="server"></asp:Label></td></tr>
    <tr><td><img id="imb_extequipo" runat="server" src="~/images/interfaz/spacer.gif" alt="" /></td></tr>
    <tr><td><asp:Panel ID="pnl_equipo" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_equipodisponible" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" a_bol_postBack="true" OnSeleccionar="s_filtroseleccionado" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chk_modelocotizado" AutoPostBack="true" OnCheckedChanged="s_filtroseleccionado" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tequipobus" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tsucursal" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drp_sucursal" runat="server"></asp:DropDownList></td></tr>
    <tr><td><asp:Label ID="lbl_tdespachoE" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fechadespachoE" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tdevolucionE" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fechadevolucionE" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="btn_aceptarEquipos" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeEquipo" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeTotalEquipos" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grv_resumenAlquiler" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:LinkButton ID="hyp_estado" runat="server" CommandName="verreservas" CommandArgument='<%# Eval("id_equipo") %>' Text='<%# Eval("estadoalq") %>'></asp:LinkButton> <asp:TextBox ID="txt_cantidadSolicitada" runat="server" /> <asp:Label ID="lbl_id_equipo" runat="server" Text='<%# Eval("id_equipo") %>' Visible="false"></asp:Label> <asp:LinkButton ID="lnk_tarifa" runat="server" CommandName="agregartarifas" CommandArgument='<%# Eval("id_detallealquiler") & "|" & If(IsDBNull(Eval("id_catalogo")), 0, Eval("id_catalogo")) %>' Text='<%# Eval("tarifa") %>'></asp:LinkButton> <asp:ImageButton ID="imb_movimientos" runat="server" CausesValidation="false" SkinID="Detalle" CommandName="vermovimientos" CommandArgument='<%# Eval("id_equipo") %>' /> <asp:LinkButton ID="lnk_servicios" runat="server" CommandName="verservicios" CommandArgument='<%# Eval("id_equipo") %>' Text='<%# Eval("numServicios") %>'></asp:LinkButton> <asp:LinkButton ID="lnk_liquidacion" runat="server" CommandName="verliquidacion" CommandArgument='<%# Eval("id_equipo") %>' Text='<%# Eval("valorliquidado") %>'></asp:LinkButton> <asp:Label ID="lbl_iddetalle" runat="server" Text='<%# Eval("id_detallealquiler") %>' Visible="false"></asp:Label> <asp:ImageButton ID="imb_eliminar" runat="server" CausesValidation="false" SkinID="Eliminar" CommandName="eliminarConfiguracion" CommandArgument='<%# Eval("id_detallealquiler") %>' /> <asp:CheckBox ID="chk_ots_equipo" runat="server" /> <asp:Label ID="lbl_identificacion" runat="server" Text='<%# Eval("serial") %>'></asp:Label> <asp:ImageButton ID="btn_editarEquipos" runat="server" SkinID="Editar" /> <asp:Label ID="lbl_sucursal" runat="server" Text='<%# Eval("Sucursal") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><ajaxToolkit:CollapsiblePanelExtender ID="clp_repuestos" runat="server" TargetControlID="pnl_repuesto" /></td></tr>
    <tr><td><asp:Label ID="lbl_trepuesto" runat="server"></asp:Label></td></tr>
    <tr><td><img id="img_extrepuesto" runat="server" src="~/images/interfaz/spacer.gif" alt="" /></td></tr>
    <tr><td><asp:Panel ID="pnl_repuesto" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_existenciaen" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" a_bol_postBack="true" OnSeleccionar="s_filtroseleccionado" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chk_respuestocotizado" AutoPostBack="true" OnCheckedChanged="s_filtroseleccionado" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_trepuestobus" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_repuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tcantidad" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_cantidad" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tsucursalRepuesto" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drp_sucursalRepuesto" runat="server"></asp:DropDownList></td></tr>
    <tr><td><asp:Label ID="lbl_tdespacho" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fechadespachoR" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tdevolucion" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fechadevolucionR" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="btn_aceptarRepuesto" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeRes" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grv_repuestos" runat="server"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /> <asp:TextBox ID="txt_cantidadSolicitada" runat="server" Text='<%# Eval("cantidadsolicitada") %>' /> <asp:ImageButton ID="imb_eliminar" runat="server" CausesValidation="false" SkinID="Eliminar" CommandName="eliminarConfiguracion" CommandArgument='<%# Eval("id_detallealquiler") %>' /> <asp:TextBox ID="txt_elemento" runat="server" Text='<%# Eval("Repuesto") %>' /> <asp:TextBox ID="txt_identificacion" runat="server" Text='<%# Eval("catalogo") %>' /> <asp:Label ID="lbl_cantidadalq" runat="server" Text='<%# Eval("cantidadalquilada") %>'></asp:Label> <asp:ImageButton ID="imb_movimientos" runat="server" CausesValidation="false" SkinID="Detalle" CommandName="vermovimientosrepu" CommandArgument='<%# Eval("id_catalogo") %>' /> <asp:LinkButton ID="lnk_tarifa" runat="server" CommandName="agregartarifas" CommandArgument='<%# Eval("id_detallealquiler") & "|" & Eval("id_catalogo") %>' Text='<%# Eval("tarifa") %>'></asp:LinkButton> <asp:LinkButton ID="lnk_liquidacion" runat="server" CommandName="verliquidacion" CommandArgument='<%# Eval("id_catalogo") %>' Text='<%# Eval("valorliquidado") %>'></asp:LinkButton> <asp:Label ID="lbl_iddetalle" runat="server" Text='<%# Eval("id_detallealquiler") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aplicarvariositems" runat="server" SkinID="Aplicar" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_actualizarRepuesto" runat="server" SkinID="Actualizar" /></td></tr>
    <tr><td><ajaxToolkit:CollapsiblePanelExtender ID="clp_adicionales" runat="server" TargetControlID="pnl_adicional" /></td></tr>
    <tr><td><asp:Label ID="lbl_ttadicional" runat="server"></asp:Label></td></tr>
    <tr><td><img id="imb_extadicional" runat="server" src="~/images/interfaz/spacer.gif" alt="" /></td></tr>
    <tr><td><asp:Panel ID="pnl_adicional" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_tadicional" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tcantidadAdicional" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_cantidadAdicional" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="btn_aceptarAdicional" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:GridView ID="grd_adicional" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_eliminar" runat="server" CausesValidation="false" SkinID="Eliminar" CommandName="eliminarConfiguracion" CommandArgument='<%# Eval("id") %>' /> <asp:LinkButton ID="lnk_tarifa" runat="server" CommandName="editarAdicional" CommandArgument='<%# Eval("id") %>' Text='<%# Eval("itemdocumento") %>'></asp:LinkButton></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_tarifa" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_sucursal" runat="server" /></td></tr>
  </table>
</asp:Content>
