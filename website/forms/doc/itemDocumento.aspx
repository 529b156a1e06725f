<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/forms_doc_itemDocumento.aspx.vb" Inherits="website.samm_web.forms_doc_itemDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/doc/doc_estados.ascx" TagPrefix="uc" TagName="controles_doc_doc_estados" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/general/infItems.ascx" TagPrefix="uc" TagName="infItems" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<%@ Register Src="~/controles/doc/precioVentaItemDocumento.ascx" TagPrefix="uc" TagName="precioVentaItemDocumento" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_producto" a_str_tabla="cat_catalogo.producto" runat="server" Onseleccionar="bus_catalogo_seleccionar" /></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_repuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" Onseleccionar="bus_catalogo_seleccionar" /></td></tr>
    <tr><td><asp:Label ID="lbl_agregaCatalogo" runat="server"></asp:Label></td></tr>
    <tr id="tr_modeloRecu" runat="server">
      <td>
        <asp:Label ID="lbl_modelo" runat="server"></asp:Label>
        <asp:DropDownList ID="drp_modelos" runat="server" AutoPostBack="true"></asp:DropDownList>
      </td>
    </tr>
    <tr id="tr_tempario" runat="server">
      <td>
        <asp:Label ID="lbl_tempario" runat="server"></asp:Label>
        <uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" />
      </td>
    </tr>
    <tr id="tr_documentos" runat="server">
      <td>
        <asp:Label ID="lbl_documento" runat="server"></asp:Label>
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_documento" a_str_tabla="doc_documento" runat="server" />
      </td>
    </tr>
    <tr id="tr_doc_padre" runat="server">
      <td>
        <asp:Label ID="lbl_documento_padre" runat="server"></asp:Label>
        <samm:BotonImagen ID="bti_documentoPadre" runat="server" SkinID="Agregar" />
      </td>
    </tr>
    <tr>
      <td>
        <asp:Label ID="lbl_contrato" runat="server"></asp:Label>
        <samm:BotonImagen ID="bti_mostrarContrato" runat="server" SkinID="Mostrar" />
        <asp:Label ID="lbl_monedaDocumento" runat="server"></asp:Label>
        <asp:LinkButton ID="lnk_importar" runat="server"></asp:LinkButton>
        <asp:Panel ID="pnl_seccionOpcion" runat="server"></asp:Panel>
        <ajaxToolkit:CollapsiblePanelExtender ID="clp_opcion" runat="server" TargetControlID="pnl_opcion" />
        <asp:Label ID="lbl_indicadorOpcion" runat="server"></asp:Label>
        <img id="imb_ext_opcion" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
        <asp:Panel ID="pnl_opcion" runat="server"></asp:Panel>
        <asp:Label ID="lbl_opcion" runat="server"></asp:Label>
        <asp:DropDownList ID="drp_opcion" runat="server"></asp:DropDownList>
        <samm:BotonImagen ID="bti_aplicarOpcion" runat="server" SkinID="Aplicar" />
        <asp:Label ID="lbl_agregavigencia" runat="server"></asp:Label>
        <samm:BotonImagen ID="bti_agregarItem" runat="server" SkinID="Agregar" />
        <samm:BotonImagen ID="bti_editarItem" runat="server" SkinID="Editar" />
        <samm:BotonImagen ID="bti_imprimir" runat="server" SkinID="Imprimir" />
        <samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" />
        <samm:BotonImagen ID="bti_fechasGarantia" runat="server" SkinID="Mostrar" />
        <samm:BotonImagen ID="bti_reorden" runat="server" SkinID="Mostrar" />
        <samm:BotonImagen ID="bti_recostear" runat="server" SkinID="Calcular" />
        <samm:BotonImagen ID="bti_doc_apptmp" runat="server" SkinID="Agregar" />
        <samm:BotonImagen ID="bti_gas_relacion" runat="server" SkinID="Mostrar" />
        <samm:BotonImagen ID="bti_archivos" runat="server" SkinID="Archivos" />
        <samm:BotonImagen ID="bti_disponibles" runat="server" SkinID="Mostrar" />
        <samm:BotonImagen ID="bti_calcular" runat="server" SkinID="Calcular" />
        <samm:BotonImagen ID="bti_clasificar" runat="server" SkinID="Configurar" />
        <uc:controles_doc_doc_estados ID="doc_estado" runat="server" />
        <asp:CheckBox ID="chb_editarTempario" runat="server" AutoPostBack="true" />
        <asp:CheckBox ID="chb_mostrarUbicacionesExistencia" runat="server" AutoPostBack="true" />
        <asp:CheckBox ID="chb_mostrarUltimosRepuestos" runat="server" AutoPostBack="true" />
        <asp:GridView ID="grd_itemDocumento" runat="server" AutoGenerateColumns="False" ShowFooter="True"><Columns>
          <asp:TemplateField><ItemTemplate><samm:BotonImagen ID="bti_duplicar" runat="server" SkinID="Duplicar" CommandName="duplicar" CommandArgument='<%# Eval("id") %>' /> <samm:BotonImagen ID="bti_historico" runat="server" SkinID="Historial" CommandName="historico" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id_itemDoc" runat="server" Text='<%# Eval("id_itemDoc") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><uc:controles_busquedaAvanzada ID="bus_centrocosto" a_str_tabla="doc_centroCosto" runat="server" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><uc:controles_busquedaAvanzada ID="bus_incoterm" a_str_tabla="doc_incoterm" runat="server" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_urgente" runat="server" Checked='<%# Eval("urgente") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id_itemDoc_sup" runat="server" Text='<%# Eval("id_itemDoc_sup") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_item" runat="server" Text='<%# Eval("item") %>' /> <asp:Label ID="lbl_item" runat="server" Text='<%# Eval("item_espacio") %>'></asp:Label> <asp:Label ID="lbl_codigo" runat="server" Text='<%# Eval("codigo") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:HiddenField ID="hdd_idlistaprecio_ppal" runat="server" Value='<%# Eval("id_listaprecio") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidadAuxiliar" runat="server" Text='<%# Eval("cantAuxiliar") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidadPlaneado" runat="server" Text='<%# Eval("cantidad") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:HiddenField ID="hdd_vlrenLista" runat="server" Value='<%# Eval("valorLista") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="txt_vlrbase" runat="server" Text='<%# Eval("precioBase") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:HiddenField ID="hdd_porcDescuento" runat="server" Value='<%# Eval("porcDescuento") %>' /> <asp:TextBox ID="txt_valorUnitarioPlaneado" runat="server" Text='<%# Eval("precio") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_porciva" runat="server" Text='<%# Eval("porciva") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_porcMargen" runat="server" Text='<%# Eval("porcMargen") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_margenPlaneado" runat="server" Text='<%# Eval("margenPlaneado") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_porcMargen2" runat="server" Text='<%# Eval("porcMargen") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_porcdto" runat="server" Text='<%# Eval("descuento") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id_catalogo" runat="server" Text='<%# Eval("id_catalogo") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_itemDoc_padre_cantidad" runat="server" Text='<%# Eval("itemDoc_padre_cantidad") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_costear" runat="server" Text='<%# Eval("costear") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_orden" runat="server" Text='<%# Eval("orden") %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id_opcion" runat="server" Text='<%# Eval("id_opcion") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><uc:precioVentaItemDocumento ID="precioVentaItemDocumento1" runat="server" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idBodega" runat="server" Text='<%# Eval("id_bodega") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:ImageButton ID="bti_genealogia" runat="server" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate></ItemTemplate><FooterTemplate><asp:Label ID="lbl_TOTdtoPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTivaPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTsubTotalPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTTotalPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTcostoPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTdtoEjecutado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTsubTotalEjecutado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTivaEjecutado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTTotalEjecutado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTcostoEjecutado" runat="server"></asp:Label></FooterTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:ImageButton ID="imbSerial" runat="server" CausesValidation="false" Visible="false" CommandName="serial" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        </Columns></asp:GridView>
        <samm:BotonImagen ID="bti_actualizarGrilla" runat="server" SkinID="Actualizar" />
        <samm:BotonImagen ID="bti_guardarYVolver" runat="server" SkinID="Guardar" />
        <asp:ValidationSummary ID="vls" runat="server" />
        <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
        <uc:controles_generales_tabs ID="Tabs" runat="server" />
        <asp:Label ID="lbl_familia" runat="server"></asp:Label>
        <uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" />
        <asp:Label ID="lbl_catalogo" runat="server"></asp:Label>
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" Onseleccionar="bus_catalogo_seleccionar" />
        <asp:DropDownList ID="drp_tipoCatalogo" runat="server" AutoPostBack="true"></asp:DropDownList>
      </td>
    </tr>
    <tr id="tr_catalogo" runat="server">
      <td>
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_actividad" a_str_tabla="cat_catalogo.actividad" runat="server" Onseleccionar="bus_catalogo_seleccionar" />
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_equipo" a_str_tabla="cat_catalogo.equipo" runat="server" Onseleccionar="bus_catalogo_seleccionar" />
        <uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo_otro" a_str_tabla="cat_catalogo.otro" runat="server" Onseleccionar="bus_catalogo_seleccionar" />
      </td>
    </tr>
    <tr>
      <td>
        <asp:Label ID="lbTitulo" runat="server"></asp:Label>
        <uc:infItems ID="inf_documento" runat="server" />
        <ajaxToolkit:CollapsiblePanelExtender ID="clp_genealogia_asc" runat="server" TargetControlID="pnl_genealogia_asc" />
        <asp:Label ID="lbl_genealogia" runat="server"></asp:Label>
        <img id="imb_ext_genAsc" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
        <asp:Panel ID="pnl_genealogia_asc" runat="server"></asp:Panel>
        <asp:Literal ID="ltl_genealogia_asc" runat="server" />
        <ajaxToolkit:CollapsiblePanelExtender ID="clp_filtro" runat="server" TargetControlID="pnl_genealogia_asc" />
        <asp:Label ID="lbl_indicador" runat="server"></asp:Label>
        <img id="imb_ext" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
        <asp:Panel ID="pnl_filtros" runat="server"></asp:Panel>
        <asp:Label ID="lbl_tipoCatalogo" runat="server"></asp:Label>
      </td>
      <td id="Td1" runat="server">
        <asp:CheckBox ID="chk_filtraTarifas" runat="server" />
        <asp:Label ID="lbl_procedimientoAlmacenado" runat="server"></asp:Label>
        <uc:controles_general_popup ID="pop" runat="server" />
        <uc:controles_general_fechaAvanzada ID="FechaAvanzada1" runat="server" />
        <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
      </td>
    </tr>
  </table>
</asp:Content>
