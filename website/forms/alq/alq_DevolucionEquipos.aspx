<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/alq_DevolucionEquipos.aspx.vb" Inherits="website.samm_web.forms_alq_alq_DevolucionEquipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_popup ID="pop_devolver" runat="server" /></td></tr>
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_otrosalquileres" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drp_otrosAlquileres" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><asp:Panel ID="pnl_detalle" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_tipodev" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drp_tipodev" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><asp:Label ID="lbl_salida" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechaDevolucion" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_devolucion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursalCliente" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_succliente" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_bodegadev" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_bodegadev" a_str_tabla="gen_bodega" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_subtipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipo" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_observacionesdev" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_textoAvanzado ID="txt_observacionesDev" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="btn_devolver" runat="server" SkinID="Devolver" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Panel ID="pnl_equipos" runat="server"></asp:Panel></td></tr>
    <tr><td><%-- Equipos alquilados por devolver; la última columna (validación de fecha) solo se ve en mes anticipado --%>
      <asp:GridView ID="grv_devequipos" runat="server" AutoGenerateColumns="False">
        <Columns>
          <asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
            <ItemTemplate>
              <asp:CheckBox ID="chb_seleccionar" runat="server" />
              <asp:Label ID="lbl_eqidDetalle" runat="server" CssClass="oculto" Text='<%# Eval("id_eqdetalleAlquiler") %>'></asp:Label>
              <asp:Label ID="lbl_idEquipo" runat="server" CssClass="oculto" Text='<%# Eval("id_equipo") %>'></asp:Label>
              <asp:Label ID="lbl_iditemsal" runat="server" CssClass="oculto" Text='<%# If(IsDBNull(Eval("id_itemsal")), "0", Eval("id_itemsal")) %>'></asp:Label>
              <asp:Label ID="lbl_idpadre" runat="server" CssClass="oculto" Text='<%# If(IsDBNull(Eval("id_equipopadre")), "0", Eval("id_equipopadre")) %>'></asp:Label>
            </ItemTemplate>
          </asp:TemplateField>
          <asp:BoundField DataField="equipo" HeaderText="res_metadata,equ_equipo_equipo" />
          <asp:BoundField DataField="serial" HeaderText="res_metadata,equ_equipo_equipo_serial" />
          <asp:BoundField DataField="horometro_salida" HeaderText="res_metadata,equ_equipo_horometroactual" />
          <asp:TemplateField>
            <HeaderTemplate><asp:Label ID="lbl_horometro" runat="server"></asp:Label> <asp:CheckBox ID="chb_omitirHorometro" runat="server" /></HeaderTemplate>
            <ItemTemplate><asp:TextBox ID="txt_horometroDev" runat="server" Text='<%# Eval("horometroDev") %>' /> <asp:CheckBox ID="chb_omitirHorometro" runat="server" /></ItemTemplate>
          </asp:TemplateField>
          <asp:TemplateField>
            <ItemTemplate><asp:CheckBox ID="chk_danado" runat="server" /> <asp:TextBox ID="txt_comentario" runat="server" /></ItemTemplate>
          </asp:TemplateField>
          <asp:TemplateField>
            <ItemTemplate><asp:CheckBox ID="chk_componente" runat="server" /> <uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></ItemTemplate>
          </asp:TemplateField>
          <asp:TemplateField>
            <ItemTemplate><asp:Label ID="lbl_validacionFechaDevolucion" runat="server"></asp:Label></ItemTemplate>
          </asp:TemplateField>
        </Columns>
      </asp:GridView></td></tr>
    <tr><td><asp:CheckBox ID="chk_todosot" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_subtipoDocumento" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tipoServicio" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_departamentoSolicitud" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_departamentoSolicitud" a_str_tabla="ort_departamentoSolicitud" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="pnl_repuestos" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:CheckBox ID="chk_crearotRepuesto" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_otrepuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
    <tr><td><%-- Repuestos por devolver: chk_rep_danado muestra las columnas 6 y 7 (dañado) y 9 (faltantes) --%>
      <asp:GridView ID="grv_devrepuestos" runat="server" AutoGenerateColumns="False">
        <Columns>
          <asp:TemplateField>
            <ItemTemplate>
              <asp:Label ID="lbl_idDetalle" runat="server" CssClass="oculto" Text='<%# Eval("id_detalleAlquiler") %>'></asp:Label>
              <asp:Label ID="lbl_idcatalogo" runat="server" CssClass="oculto" Text='<%# Eval("id_catalogo") %>'></asp:Label>
              <asp:Label ID="lbl_idAlquiler" runat="server" CssClass="oculto" Text='<%# Eval("id_alquiler") %>'></asp:Label>
              <asp:Label ID="lbl_iditemsal" runat="server" CssClass="oculto" Text='<%# If(IsDBNull(Eval("id_itemsal")), "0", Eval("id_itemsal")) %>'></asp:Label>
            </ItemTemplate>
          </asp:TemplateField>
          <asp:BoundField DataField="repuesto" HeaderText="res_metadata,cat_catalogo_catalogo" />
          <asp:TemplateField HeaderText="res_metadata,equ_detallealquiler_cantidadalquilada"><ItemTemplate><asp:Label ID="lbl_alquilado" runat="server" Text='<%# Eval("cantiAlquilada") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField HeaderText="res_etiquetas_alq,cantidaddoc"><ItemTemplate><asp:Label ID="lbl_candoc" runat="server" Text='<%# If(IsDBNull(Eval("candoc")), "0", Eval("candoc")) %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField HeaderText="res_etiquetas_alq,devolucion"><ItemTemplate><asp:TextBox ID="txt_devolucion" runat="server" Text='<%# Eval("devolucion") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField HeaderText="res_etiquetas_alq,danado"><ItemTemplate><asp:CheckBox ID="chk_repdanado" runat="server" AutoPostBack="true" OnCheckedChanged="chk_rep_danado" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField HeaderText="res_etiquetas_alq,cantidad" Visible="false"><ItemTemplate><asp:TextBox ID="txt_cantidadrepdanado" runat="server" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField Visible="false"><ItemTemplate><asp:TextBox ID="txt_comentariorep" runat="server" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField HeaderText="res_etiquetas_alq,elementoFaltante"><ItemTemplate><asp:CheckBox ID="chk_repfaltante" runat="server" AutoPostBack="true" OnCheckedChanged="chk_rep_danado" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField HeaderText="res_etiquetas_alq,faltantes" Visible="false"><ItemTemplate><asp:TextBox ID="txt_faltantes" runat="server" /></ItemTemplate></asp:TemplateField>
        </Columns>
      </asp:GridView></td></tr>
    <tr><td><asp:Panel ID="pnl_faltantes" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_bodegaperdidos" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_bodegaPerdidos" a_str_tabla="gen_bodega" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeperdidos" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grv_faltantes" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_comentario" runat="server" /> <asp:CheckBox ID="chk_danado" runat="server" /> <asp:Label ID="bus_otequipo" runat="server"></asp:Label> <asp:CheckBox ID="chk_crearotEquipo" runat="server" /> <asp:Label ID="bus_otsRtos" runat="server"></asp:Label> <asp:CheckBox ID="chk_crearOtrpsto" runat="server" /> <asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:CheckBox ID="chb_omitirHorometro" runat="server" /> <asp:TextBox ID="txt_horometroDev" runat="server" /> <asp:Label ID="lbl_eqidDetalle" runat="server"></asp:Label> <asp:Label ID="lbl_idEquipo" runat="server"></asp:Label> <asp:Label ID="lbl_iditemsal" runat="server"></asp:Label> <asp:CheckBox ID="chk_componente" runat="server" /> <asp:Label ID="bus_equipo" runat="server"></asp:Label> <asp:TextBox ID="txt_devolucion" runat="server" /> <asp:Label ID="lbl_idAlquiler" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidadrepdanado" runat="server" /> <asp:CheckBox ID="chk_repfaltante" runat="server" /> <asp:TextBox ID="txt_comentariorep" runat="server" /> <asp:TextBox ID="txt_faltantes" runat="server" /> <asp:CheckBox ID="chk_repdanado" runat="server" /> <asp:Label ID="lbl_idDetalle" runat="server"></asp:Label> <asp:Label ID="lbl_idcatalogo" runat="server" CssClass="oculto" Text='<%# Eval("id_catalogo") %>'></asp:Label> <asp:Label ID="lbl_candoc" runat="server"></asp:Label> <asp:Label ID="lbl_alquilado" runat="server"></asp:Label> <asp:Label ID="lbl_iddetalle" runat="server" CssClass="oculto" Text='<%# Eval("id_detalleAlquiler") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Panel ID="pnl_adicional" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:GridView ID="grv_adicionales" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_comentario" runat="server" /> <asp:CheckBox ID="chk_danado" runat="server" /> <asp:Label ID="bus_otequipo" runat="server"></asp:Label> <asp:CheckBox ID="chk_crearotEquipo" runat="server" /> <asp:Label ID="bus_otsRtos" runat="server"></asp:Label> <asp:CheckBox ID="chk_crearOtrpsto" runat="server" /> <asp:TextBox ID="txt_cantidad" runat="server" /> <asp:Label ID="lbl_idcatalogo" runat="server" CssClass="oculto" Text='<%# Eval("id_catalogo") %>'></asp:Label> <asp:Label ID="lbl_id" runat="server" CssClass="oculto" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  </table>
</asp:Content>
