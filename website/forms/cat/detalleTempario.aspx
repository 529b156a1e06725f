<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/cat_detalleTempario.aspx.vb" Inherits="website.samm_web.forms_cat_detalleTempario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="lbTitulo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_informacion ID="inf_tempario" runat="server" /></td></tr>
    <tr><td><asp:LinkButton ID="lnkTipoCatalogo" runat="server" OnClick="lnkTipoCatalogo_Click"></asp:LinkButton></td></tr>
    <tr>
      <td>
        <table id="tbl_agregarCatalogo" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="Label3" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_tipoCatalogo" a_str_tabla="cat_tipoCatalogo" runat="server" />
              <asp:Label ID="lbl_familia" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" />
              <asp:Label ID="Label4" runat="server"></asp:Label>
              <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" />
              <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_actividad" a_str_tabla="cat_catalogo.actividad" runat="server" />
              <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_equipo" a_str_tabla="cat_catalogo.equipo" runat="server" />
              <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_otro" a_str_tabla="cat_catalogo.otro" runat="server" />
              <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_producto" a_str_tabla="cat_catalogo.producto" runat="server" />
              <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_repuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" />
              <uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" />
              <asp:Label ID="Label5" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" />
              <asp:Label ID="Label6" runat="server"></asp:Label>
              <asp:TextBox ID="txtCantidad" runat="server" />
              <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtCantidad"></asp:RequiredFieldValidator>
              <samm:BotonImagen ID="btnAgregar" runat="server" SkinID="Agregar" OnClick="btnAgregar_Click" />
              <samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" OnClick="btnNuevo_Click" />
              <samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" OnClick="btnEliminar_Click" />
              <samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" OnClick="btn_editar_Click" />
              <samm:BotonImagen ID="imbCompartir" runat="server" SkinID="Compartir" />
              <samm:BotonImagen ID="imbImprimir" CausesValidation="false" runat="server" SkinID="Imprimir" />
              <asp:Label ID="lblMensaje" runat="server"></asp:Label>
              <asp:Label ID="lbl_pruebaCheckList" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_pruebaCheckList" a_str_tabla="cat_pruebaCheckList" runat="server" />
              <%-- Filas: cabeceras de sistema y tipo (id 0, sin casilla ni cajas), ítems del tempario y soportes de actividad; se elige una fila con el enlace del ítem --%>
              <asp:GridView ID="grvLista" runat="server" AutoGenerateColumns="False">
                <Columns>
                  <asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></ItemTemplate></asp:TemplateField>
                  <asp:TemplateField HeaderText="res_metadata,cat_detalletempario_id_catalogo"><ItemTemplate><asp:LinkButton ID="lnk_item" runat="server" CommandName="Select" Text='<%# Eval("item") %>'></asp:LinkButton></ItemTemplate></asp:TemplateField>
                  <asp:BoundField DataField="unidad" HeaderText="res_etiquetas_cat,unidad" />
                  <asp:TemplateField HeaderText="res_metadata,cat_detalletempario_cantidadestandar"><ItemTemplate><asp:TextBox ID="txtCantidadFabricante" runat="server" Text='<%# Eval("cantidadestandar") %>' Visible='<%# CInt(Eval("id")) > 0 AndAlso Not CBool(Eval("esSoporte")) %>' /></ItemTemplate></asp:TemplateField>
                  <asp:TemplateField HeaderText="res_metadata,cat_detalletempario_cantidadtropicalizada"><ItemTemplate><asp:TextBox ID="txtCantidad" runat="server" Text='<%# Eval("cantidadTropicalizada") %>' Visible='<%# CInt(Eval("id")) > 0 %>' /></ItemTemplate></asp:TemplateField>
                  <asp:TemplateField HeaderText="res_metadata,cat_detalletempario_orden"><ItemTemplate><asp:TextBox ID="txtOrden" runat="server" Text='<%# Eval("orden") %>' Visible='<%# CInt(Eval("id")) > 0 AndAlso Not CBool(Eval("esSoporte")) %>' /></ItemTemplate></asp:TemplateField>
                </Columns>
              </asp:GridView>
              <uc:controles_general_popup ID="popup1" runat="server" />
              <samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" />
              <asp:Label ID="lbl_procedimientoAlmacenado" runat="server"></asp:Label>
            </td>
          </tr>
        </table>
      </td>
    </tr>
  </table>
</asp:Content>
