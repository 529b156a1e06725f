<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/despachoagil.aspx.vb" Inherits="website.samm_web.forms_alq_despachoagil" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_popup ID="pop_liquidacion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_despacho" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_despacho" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_cliente" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_cliente" a_str_tabla="ter_tercero" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_alquiler" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drp_alquiler" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr id="tr_subtipo" runat="server">
      <td>
        <asp:Label ID="lbl_subtipo" runat="server"></asp:Label>
        <uc:controles_busquedaAvanzada ID="bus_subtipo" a_str_tabla="doc_subtipoDocumento" runat="server" />
      </td>
    </tr>
    <tr id="tr_vencida" runat="server">
      <td>
        <asp:Label ID="lbl_mesVencido" runat="server"></asp:Label>
        <asp:DropDownList ID="drp_mesVencido" runat="server"></asp:DropDownList>
        <asp:Label ID="lbl_bodega" runat="server"></asp:Label>
        <uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" />
        <asp:Label ID="lbl_catalogo" runat="server"></asp:Label>
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" />
        <asp:Label ID="lbl_adicional" runat="server"></asp:Label>
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_adicional" a_str_tabla="cat_catalogo" runat="server" />
        <asp:Label ID="lbl_equipo" runat="server"></asp:Label>
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" />
        <asp:ValidationSummary ID="vlsFormulario" runat="server" />
        <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
        <%-- Filas del despacho (equipos, repuestos, adicionales): el botón eliminar lleva "id_catalogo|id_tipocatalogo", que s_actualizardetalle y el comando eliminarDET leen --%>
        <asp:GridView ID="grd_detalle" runat="server" AutoGenerateColumns="False">
          <Columns>
            <asp:BoundField DataField="catalogo" HeaderText="res_metadata,cat_catalogo_catalogo" />
            <asp:BoundField DataField="codigoinventario" HeaderText="res_metadata,cat_catalogo_codigoinventario" />
            <asp:BoundField DataField="serial" HeaderText="res_metadata,equ_equipo_equipo_serial" />
            <asp:BoundField DataField="existencia" HeaderText="res_metadata,cat_catalogo_bodega_existencia" />
            <asp:TemplateField HeaderText="res_metadata,equ_detallealquiler_cantidadalquilada"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' Visible='<%# CStr(Eval("serial")) = "" %>' /></ItemTemplate></asp:TemplateField>
            <asp:TemplateField HeaderText="res_metadata,equ_equipo_horometroactual"><ItemTemplate><asp:TextBox ID="txt_horometro" runat="server" Text='<%# Eval("horometro") %>' Visible='<%# CStr(Eval("mhor")).ToLower() = "true" %>' /></ItemTemplate></asp:TemplateField>
            <asp:BoundField DataField="detalle" />
            <asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_eliminar" runat="server" CommandName="eliminarDET" CommandArgument='<%# Eval("id_catalogo") & "|" & Eval("id_tipocatalogo") %>' ImageUrl="~/images/botones/eliminar.png" CausesValidation="false" /></ItemTemplate></asp:TemplateField>
          </Columns>
        </asp:GridView>
        <samm:BotonImagen ID="btn_guardar" runat="server" SkinID="Guardar" />
      </td>
    </tr>
  </table>
</asp:Content>
