<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/cnt_cronogramaMantenimientoLight.aspx.vb" Inherits="website.samm_web.forms_cnt_cronogramaMantenimientoLight" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/calendario.ascx" TagPrefix="uc" TagName="controles_general_calendario" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_calendario ID="Calendario4meses1" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="popInterno" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="Panel2" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_contrato0" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_tipocontrato" a_str_tabla="cnt_tipoContrato" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tempario" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_contrato" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_contrato" a_str_tabla="cnt_contrato" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_cliente" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_familia" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tercero_equipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tercero_equipo" a_str_tabla="ter_tercero" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_modelo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_modelo" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_terceroComprador" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_terceroComprador" a_str_tabla="ter_tercero" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_terceroProveedor" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_terceroProveedor" a_str_tabla="ter_tercero" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_imprimir" runat="server" SkinID="Imprimir" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_ajustarcronograma" runat="server" SkinID="Aplicar" /></td></tr>
    <tr><td><asp:Panel ID="Panel3" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Literal ID="Literal1" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechaSel" runat="server"></asp:Label></td></tr>
    <tr>
      <td>
        <asp:GridView ID="grd_visitas" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Image ID="img_estilo" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
        <asp:LinkButton ID="lnkSeleccionarVisita" runat="server"></asp:LinkButton>
        <asp:HiddenField ID="hddIdVisita" runat="server" />
      </td>
    </tr>
    <tr>
      <td>
        <table id="tbl_nuevaOT" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="lbl_generarOT" runat="server"></asp:Label>
              <asp:CheckBox ID="chb_otrosEquipos" runat="server" />
              <table id="tbl_filtroFechas" runat="server" border="0" cellpadding="2" cellspacing="0">
                <tr>
                  <td>
                    <asp:Label ID="lbl_fecha_filtroDesde" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="ff_fechaFiltroDesde" runat="server" />
                    <asp:Label ID="lbl_fecha_filtroHasta" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="ff_fechaFiltroHasta" runat="server" />
                    <asp:ImageButton ID="imbGuardarFiltro" runat="server" SkinID="Guardar" />
                    <asp:Label ID="lbl_mensajeCrearOT" runat="server"></asp:Label>
                    <asp:GridView ID="grd_visitas_dia" runat="server" AutoGenerateColumns="False"><Columns>
                      <asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label> <asp:HiddenField ID="hddIdVisita" runat="server" Value='<%# Eval("id") %>' /> <asp:HyperLink ID="hyp_ot" runat="server" NavigateUrl='<%# "../../forms/doc/doc_documento_ot.aspx?id=" & DirectCast(Container.DataItem, System.Data.DataRowView)("id_documento.ot") %>' Text='<%# Eval("prefijo") & " " & Eval("numero") %>'></asp:HyperLink> <asp:Image ID="img_estilo" runat="server" /></ItemTemplate></asp:TemplateField>
                      <asp:BoundField DataField="tercero_nombrecorto" />
                      <asp:BoundField DataField="contrato" />
                      <asp:BoundField DataField="equipo" />
                      <asp:BoundField DataField="equipo_serial" />
                    </Columns></asp:GridView>
                    <asp:Panel ID="tbl_fechaOT" runat="server"></asp:Panel>
                    <asp:Label ID="lbl_fechaOT" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="fec_fechaOT" runat="server" />
                    <asp:CheckBox ID="chb_corrimientoSiguientesVisitas" runat="server" />
                    <samm:BotonImagen ID="bti_corrimiento" runat="server" SkinID="Aplicar" />
                    <asp:Label ID="lbl_mensajeError" runat="server"></asp:Label>
                    <asp:Panel ID="pnl_programarUsuario" runat="server"></asp:Panel>
                    <asp:Label ID="lbl_tecnicosUsuarios" runat="server"></asp:Label>
                    <uc:controles_busquedaAvanzada ID="busTecnicosUsuarios" a_str_tabla="seg_usuario" runat="server" />
                    <samm:BotonImagen ID="imb_AceptarUsua" runat="server" SkinID="Aceptar" />
                    <asp:Label ID="lbl_mensajeProgramacionUsuario" runat="server"></asp:Label>
                    <asp:Panel ID="pnl_programar" runat="server"></asp:Panel>
                    <asp:Label ID="lbl_inicio" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="fecFechaIni" runat="server" />
                    <asp:Label ID="lbl_final" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="fecFechaFin" runat="server" />
                    <asp:Label ID="lbl_hinicio" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="fecHoraIni" runat="server" />
                    <asp:Label ID="lbl_hfin" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="fecHoraFin" runat="server" />
                    <asp:Label ID="lbl_dia" runat="server"></asp:Label>
                    <asp:CheckBoxList ID="cblDiasSemana" runat="server"></asp:CheckBoxList>
                    <asp:Label ID="lbl_comentario" runat="server"></asp:Label>
                    <asp:TextBox ID="txt_comentario" runat="server" />
                    <asp:Label ID="lbl_tecnicos" runat="server"></asp:Label>
                    <uc:controles_general_busquedaAvanzadaMultiple ID="busTecnicos" a_str_tabla="seg_usuario" runat="server" />
                    <asp:CheckBox ID="chk_parciales" runat="server" />
                    <asp:CheckBox ID="chk_otsParaTodos" runat="server" />
                    <samm:BotonImagen ID="imb_AceptarPro" runat="server" SkinID="Aceptar" />
                    <asp:Label ID="lbl_mensajeProgramacion" runat="server"></asp:Label>
                    <uc:controles_general_fechaAvanzada ID="fec_fechaOT_as" runat="server" />
                  </td>
                </tr>
              </table>
            </td>
          </tr>
        </table>
      </td>
    </tr>
  </table>
</asp:Content>
