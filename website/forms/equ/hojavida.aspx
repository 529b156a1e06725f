<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/forms_equ_hojavida.aspx.vb" Inherits="website.samm_web.forms_equ_hojavida" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <%-- Cabecera (equipo, sucursal o tercero) y pestañas; cada pestaña es una tabla hermana que el código muestra u oculta --%>
  <table border="0" cellpadding="2" cellspacing="0">
    <tr>
      <td>
        <asp:Label ID="titulo" runat="server"></asp:Label>
        <uc:controles_general_informacion ID="infEncabezadoReporte" runat="server" />
        <uc:controles_generales_tabs ID="tabs" runat="server" />
        <uc:controles_general_popup ID="popupinterno" runat="server" />
      </td>
    </tr>
    <tr>
      <td>
        <table id="tbl_Documentos" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="lbl_tipodoc" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_TipoDoc" a_str_tabla="doc_tipoDocumento" runat="server" />
            </td>
          </tr>
          <tr id="tr_subtipoDoc" runat="server">
            <td>
              <asp:Label ID="Label28" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_subtipoDoc" a_str_tabla="doc_subtipoDocumento" runat="server" />
              <asp:Label ID="lblFecha" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_FechaIni" runat="server" />
              <asp:Label ID="lblfechaFin" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_FechaFin" runat="server" />
              <asp:Label ID="Label3" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rdb_estadoTipoServicio" runat="server"></asp:RadioButtonList>
            </td>
          </tr>
          <tr id="tr_SOL" runat="server">
            <td>
              <asp:Label ID="Label2" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rdb_listaTelef" runat="server"></asp:RadioButtonList>
            </td>
          </tr>
          <tr id="tr_OTs" runat="server">
            <td>
              <asp:Label ID="Label4" runat="server"></asp:Label>
              <uc:controles_general_busquedaAvanzadaMultiple ID="busm_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" />
            </td>
          </tr>
          <tr>
            <td>
              <samm:BotonImagen ID="bti_aceptarDoc" runat="server" SkinID="Aceptar" />
              <asp:Label ID="lbl_doc_res" runat="server"></asp:Label>
              <asp:GridView ID="gri_resultados_documentos" runat="server" AutoGenerateColumns="False"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:HyperLinkField DataTextField="prefijo_txt" DataNavigateUrlFields="link" HeaderText="res_campoGrilla,doc_documento_documento_numero" /><asp:BoundField DataField="Fecha" HeaderText="Fecha" /><asp:BoundField DataField="Estado" HeaderText="res_campoGrilla,doc_documento_id_estadotipodocumento" /><asp:BoundField DataField="Prioridad" HeaderText="res_campoGrilla,doc_documento_id_prioridaddocumento" /><asp:BoundField DataField="Total" HeaderText="res_campoGrilla,doc_documento_total" /><asp:BoundField DataField="trabajos" HeaderText="res_campoGrilla,doc_documento_ot_trabajos" /><asp:BoundField DataField="id_tipoServicio" HeaderText="Tipo de servicio" /><asp:BoundField DataField="ort_departamentoSolicitud_departamentoSolicitud" HeaderText="Departamento solicitud" /><asp:BoundField DataField="requisiscion" HeaderText="Requisición" /><asp:BoundField DataField="multiempresa" HeaderText="Multi empresa" /><asp:BoundField DataField="documento.cotizacion" HeaderText="Documento cotización" /><asp:BoundField DataField="seg_usuario_asesor_usuario" HeaderText="Asesor" /><asp:BoundField DataField="doc_documento_cotizacion_totalPlaneado" HeaderText="Total planeado" /><asp:BoundField DataField="documento.ordencompra" HeaderText="Orden de compra" /><asp:BoundField DataField="doc_documento_ordencompra_total" HeaderText="Total" /><asp:BoundField DataField="subtipo" HeaderText="Subtipo" /><asp:BoundField DataField="documento.entrada" HeaderText="Entrada" /><asp:BoundField DataField="documento.salida" HeaderText="Salida" /></Columns></asp:GridView>
            </td>
            <td id="td_detalle_doc" runat="server">
              <asp:Label ID="lbl_doc_detRes" runat="server"></asp:Label>
              <asp:Label ID="lbl_infDet" runat="server"></asp:Label>
              <asp:Label ID="lbl_detalleSolicitud" runat="server"></asp:Label>
              <uc:controles_grilla ID="gri_detalleDocumento" runat="server" />
              <uc:controles_grilla ID="gri_detalleDocumento2" runat="server" />
              <uc:controles_grilla ID="gri_detalleDocumento4" runat="server" />
            </td>
          </tr>
        </table>
        <table id="tbl_repuestos" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="Label5" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaInicioRep" runat="server" />
              <asp:Label ID="Label6" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaFinRep" runat="server" />
              <asp:Label ID="Label7" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rdb_estadoTipoDocRep" runat="server"></asp:RadioButtonList>
              <asp:Label ID="Label9" runat="server"></asp:Label>
              <uc:controles_general_busquedaAvanzadaMultiple ID="busm_tipoServicioRep" a_str_tabla="gen_tipoServicio" runat="server" />
              <samm:BotonImagen ID="bti_aceptarRep" runat="server" SkinID="Aceptar" />
              <asp:Label ID="lbl_rep_res" runat="server"></asp:Label>
              <uc:controles_grilla ID="gri_resultados_rep" runat="server" />
            </td>
            <td id="td_det_rep" runat="server">
              <asp:Label ID="lbl_res_detRes" runat="server"></asp:Label>
              <asp:GridView ID="grd_trabajos" runat="server"></asp:GridView>
            </td>
          </tr>
        </table>
        <table id="tbl_trabajos" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="Label1" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaIni_Trab" runat="server" />
              <asp:Label ID="Label8" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaFin_Trab" runat="server" />
              <asp:Label ID="Label10" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rdb_estadoTipo_trab" runat="server"></asp:RadioButtonList>
              <asp:Label ID="Label11" runat="server"></asp:Label>
              <uc:controles_general_busquedaAvanzadaMultiple ID="busm_tipoServicio_trab" a_str_tabla="gen_tipoServicio" runat="server" />
              <asp:Label ID="Label12" runat="server"></asp:Label>
              <asp:TextBox ID="txb_palabraclave" runat="server" />
              <samm:BotonImagen ID="bti_aceptar_Trab" runat="server" SkinID="Aceptar" />
              <asp:Label ID="Label30" runat="server"></asp:Label>
              <uc:controles_grilla ID="gri_resultados_trab" runat="server" />
            </td>
            <td id="td_detalle_trab" runat="server">
              <asp:Label ID="Label27" runat="server"></asp:Label>
              <asp:Label ID="Label26" runat="server"></asp:Label>
              <asp:Label ID="lbl_det_tra_trabajo" runat="server"></asp:Label>
              <tr><td><asp:Label ID="Label29" runat="server"></asp:Label></td></tr>
              <tr><td><asp:Label ID="lbl_det_tra_recomendacion" runat="server"></asp:Label></td></tr>
              <tr><td><asp:Label ID="Label31" runat="server"></asp:Label></td></tr>
              <tr><td><asp:Label ID="lbl_det_tra_compromiso" runat="server"></asp:Label></td></tr>
            </td>
          </tr>
        </table>
        <table id="tbl_movimientos" runat="server" border="0" cellpadding="2" cellspacing="0">
            <tr>
              <td>
                <asp:Label ID="Label13" runat="server"></asp:Label>
                <uc:controles_general_fechaAvanzada ID="fec_fechaIni_mov" runat="server" />
                <asp:Label ID="Label14" runat="server"></asp:Label>
                <uc:controles_general_fechaAvanzada ID="fec_fechaFin_mov" runat="server" />
                <samm:BotonImagen ID="bti_aceptar_mov" runat="server" SkinID="Aceptar" />
              </td>
            </tr>
            <tr id="tr_mov_horometro" runat="server">
              <td>
                <asp:Label ID="lbl_mov_horo" runat="server"></asp:Label>
                <uc:controles_grilla ID="Grilla1" runat="server" />
                <asp:GridView ID="grid_resultado_mov_horometro" runat="server"></asp:GridView>
              </td>
            </tr>
            <tr id="tr_mov_padre" runat="server">
              <td>
                <asp:Label ID="lbl_mov_padr" runat="server"></asp:Label>
                <uc:controles_grilla ID="gri_resultado_mov_padre" runat="server" />
                <asp:GridView ID="grid_resultado_mov_padre" runat="server"></asp:GridView>
              </td>
            </tr>
            <tr id="tr_mov_terSuc" runat="server">
              <td>
                <asp:Label ID="lbl_mov_terSuc" runat="server"></asp:Label>
                <uc:controles_grilla ID="gri_resultado_mov_terSec" runat="server" />
                <asp:GridView ID="grid_resultado_mov_terSec" runat="server"></asp:GridView>
              </td>
            </tr>
            <tr id="tr_mov_evento" runat="server">
              <td>
                <asp:Label ID="lbl_mov_evento" runat="server"></asp:Label>
                <asp:GridView ID="gri_resultado_mov_evento" runat="server"></asp:GridView>
              </td>
            </tr>
            <tr id="tr_mov_prest" runat="server">
              <td>
                <asp:Label ID="lbl_mov_prest" runat="server"></asp:Label>
                <asp:GridView ID="gri_resultados_mov_prest" runat="server"></asp:GridView>
              </td>
            </tr>
            <tr id="tr_mov_alquiler" runat="server">
              <td>
                <asp:Label ID="lbl_mov_alquiler" runat="server"></asp:Label>
                <asp:GridView ID="gri_resultados_mov_alquiler" runat="server"></asp:GridView>
              </td>
            </tr>
            <tr id="tr_mov_soporte" runat="server">
              <td>
                <asp:Label ID="lbl_mov_soporte" runat="server"></asp:Label>
                <uc:controles_grilla ID="gri_resultados_mov_soporte" runat="server" />
                <asp:GridView ID="grid_resultados_mov_soporte" runat="server"></asp:GridView>
            </td>
          </tr>
        </table>
        <table id="tbl_visitas" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="Label15" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaIni_Vis" runat="server" />
              <asp:Label ID="Label16" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaFin_Vis" runat="server" />
              <samm:BotonImagen ID="bti_aceptar_vis" runat="server" SkinID="Aceptar" />
              <asp:Label ID="Label32" runat="server"></asp:Label>
              <asp:DataList ID="dtl_contr" runat="server"><ItemTemplate><asp:GridView ID="gri_resultados_vis" runat="server"></asp:GridView></ItemTemplate></asp:DataList>
            </td>
            <td id="tr_detalles_vis" runat="server">
              <asp:Label ID="Label33" runat="server"></asp:Label>
              <asp:Label ID="Label21" runat="server"></asp:Label>
              <asp:Label ID="lbl_det_vis_trabajo" runat="server"></asp:Label>
              <asp:Label ID="Label22" runat="server"></asp:Label>
              <asp:Label ID="lbl_det_vis_recomendacion" runat="server"></asp:Label>
              <asp:Label ID="Label23" runat="server"></asp:Label>
              <asp:Label ID="lbl_det_vis_compromiso" runat="server"></asp:Label>
            </td>
          </tr>
        </table>
        <table id="tbl_componentes" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="Label19" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" />
              <asp:Label ID="Label17" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaIni_comp" runat="server" />
              <asp:Label ID="Label18" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaFin_comp" runat="server" />
              <asp:Label ID="Label20" runat="server"></asp:Label>
              <uc:controles_general_busquedaAvanzadaMultiple ID="busm_catalogo" a_str_tabla="cat_catalogo" runat="server" />
              <samm:BotonImagen ID="bti_acpetar_comp" runat="server" SkinID="Aceptar" />
              <asp:Label ID="Label34" runat="server"></asp:Label>
              <asp:GridView ID="gri_resultados_comp" runat="server"></asp:GridView>
            </td>
          </tr>
        </table>
        <table id="tbl_fallas" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="Label24" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaini_falla" runat="server" />
              <asp:Label ID="Label25" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechafin_falla" runat="server" />
              <samm:BotonImagen ID="bti_aceptar_falla" runat="server" SkinID="Aceptar" />
              <asp:Label ID="Label35" runat="server"></asp:Label>
              <asp:GridView ID="gri_resultados_falla" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
              <asp:Label ID="Label36" runat="server"></asp:Label>
            </td>
            <td id="td_detalle_falla" runat="server">
              <uc:controles_grilla ID="gri_detalle_falla" runat="server" />
            </td>
          </tr>
        </table>
        <table id="tbl_archivos" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="lbl_archivos_tipoDocumento" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_archivos_tipoDocumento" a_str_tabla="doc_tipoDocumento" runat="server" />
              <asp:Label ID="lbl_archivos_fechaDesde" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_archivos_fechaDesde" runat="server" />
              <asp:Label ID="lbl_archivos_fechaHasta" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_archivos_fechaHasta" runat="server" />
              <asp:Label ID="lbl_archivos_estado" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rdb_archivos_estado" runat="server"></asp:RadioButtonList>
              <samm:BotonImagen ID="btn_archivos_aceptar" runat="server" SkinID="Aceptar" />
              <asp:GridView ID="grd_archivos" runat="server"></asp:GridView>
            </td>
          </tr>
        </table>
      </td>
    </tr>
  </table>
</asp:Content>
