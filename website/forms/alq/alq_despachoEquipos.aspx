<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/alq_despachoEquipos.aspx.vb" Inherits="website.samm_web.forms_alq_alq_despachoEquipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_popup ID="pop_agregarEquipo" runat="server" /></td></tr>
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="pnl_detalleDespacho" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_fechadespacho" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_despacho" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_bodega" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_subtipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipo" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_observaciones" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_observacionesDesp" runat="server" /></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="rfv_observaciones" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_observacionesDesp"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Panel ID="pnl_equipo" runat="server"></asp:Panel></td></tr>
    <tr><td><samm:BotonImagen ID="btn_agregarEquipo" runat="server" SkinID="Agregar" /></td></tr>
    <tr><td><%-- Equipos por despachar: celda 1 equipo y 2 serial (f_dtt_crearTablaEquipos las lee); ids de la línea en etiquetas --%>
      <asp:GridView ID="grv_equipos" runat="server" AutoGenerateColumns="False">
        <Columns>
          <asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
            <ItemTemplate>
              <asp:CheckBox ID="chb_seleccionar" runat="server" />
              <asp:CheckBox ID="chk_despacharEquipos" runat="server" Visible="false" />
              <asp:ImageButton ID="imb_eliminar" runat="server" CausesValidation="false" SkinID="Eliminar" CommandName="eliminar" CommandArgument='<%# Eval("idDetalleAlquiler") & "|" & Eval("id_equipo") %>' />
              <asp:Label ID="lbl_idpadre" runat="server" CssClass="oculto" Text='<%# If(IsDBNull(Eval("id_equipoPadre")), "0", Eval("id_equipoPadre")) %>'></asp:Label>
              <asp:Label ID="lbl_idequipo" runat="server" CssClass="oculto" Text='<%# Eval("id_equipo") %>'></asp:Label>
              <asp:Label ID="lbl_idDetalleAlquiler" runat="server" CssClass="oculto" Text='<%# Eval("idDetalleAlquiler") %>'></asp:Label>
              <asp:Label ID="lbl_idAlquiler" runat="server" CssClass="oculto" Text='<%# Eval("id_Alquiler") %>'></asp:Label>
              <asp:Label ID="lbl_idTercero" runat="server" CssClass="oculto" Text='<%# Eval("id_tercero") %>'></asp:Label>
              <asp:HiddenField ID="bloqueadespacho_equipo" runat="server" Value='<%# If(IsDBNull(Eval("bloquearDespacho")), "False", CStr(CBool(Eval("bloquearDespacho")))) %>' />
            </ItemTemplate>
          </asp:TemplateField>
          <asp:BoundField DataField="equipo" HeaderText="res_metadata,equ_equipo_equipo" />
          <asp:BoundField DataField="serial" HeaderText="res_metadata,equ_equipo_equipo_serial" />
          <asp:TemplateField>
            <HeaderTemplate><asp:Label ID="lbl_horometro" runat="server"></asp:Label> <asp:CheckBox ID="chb_omitirHorometro" runat="server" /></HeaderTemplate>
            <ItemTemplate><asp:TextBox ID="txt_horometroActual" runat="server" Text='<%# Eval("horometroActual") %>' /> <asp:CheckBox ID="chb_omitirHorometro" runat="server" /></ItemTemplate>
          </asp:TemplateField>
          <asp:TemplateField>
            <ItemTemplate><asp:CheckBox ID="chk_componente" runat="server" /> <uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></ItemTemplate>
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
    <tr><td><asp:Panel ID="pnl_repuesto" runat="server"></asp:Panel></td></tr>
    <tr><td><samm:BotonImagen ID="btn_agregarRepuesto" runat="server" SkinID="Agregar" /></td></tr>
    <tr><td><%-- Repuestos por despachar: celdas 1 repuesto, 3 existencias, 4 alquilada y 5 planeada (f_dtt_crearTablaRepuestos las lee) --%>
      <asp:GridView ID="grv_repuestos" runat="server" AutoGenerateColumns="False">
        <Columns>
          <asp:TemplateField>
            <ItemTemplate>
              <asp:CheckBox ID="chk_despacharEquipos" runat="server" /> <asp:CheckBox ID="chk_despacharrepuestos" runat="server" />
              <asp:ImageButton ID="imb_eliminar" runat="server" CausesValidation="false" SkinID="Eliminar" CommandName="eliminarRepu" CommandArgument='<%# Eval("id_catalogo") & "|" & Eval("id_detalleAlquiler") %>' />
              <asp:Label ID="lbl_idDetalle" runat="server" CssClass="oculto" Text='<%# Eval("id_detalleAlquiler") %>'></asp:Label>
              <asp:Label ID="lbl_idcatalogo" runat="server" CssClass="oculto" Text='<%# Eval("id_catalogo") %>'></asp:Label>
              <asp:HiddenField ID="bloqueadespacho_repuesto" runat="server" Value='<%# If(IsDBNull(Eval("bloquearDespacho")), "False", CStr(CBool(Eval("bloquearDespacho")))) %>' />
            </ItemTemplate>
          </asp:TemplateField>
          <asp:BoundField DataField="repuesto" HeaderText="res_metadata,cat_catalogo_catalogo" />
          <asp:BoundField DataField="codigoinventario" HeaderText="res_metadata,cat_catalogo_codigoinventario" />
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_existencias" runat="server" Text='<%# Eval("existencias") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:BoundField DataField="cantidadalquilada" HeaderText="res_metadata,equ_detallealquiler_cantidadalquilada" />
          <asp:BoundField DataField="cantidadplaneada" HeaderText="res_metadata,doc_itemdocumento_cantidadplaneado" />
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidadDespacho" runat="server" Text='<%# Eval("cantidadDespacho") %>' /></ItemTemplate></asp:TemplateField>
        </Columns>
      </asp:GridView></td></tr>
    <tr><td><asp:Panel ID="pnl_adicional" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:GridView ID="grv_adicionales" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" /> <asp:Label ID="lbl_idcatalogo" runat="server" CssClass="oculto" Text='<%# Eval("id_catalogo") %>'></asp:Label> <asp:Label ID="lbl_id" runat="server" CssClass="oculto" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="btn_despachar" runat="server" SkinID="Enviar" /></td></tr>
  </table>
</asp:Content>
