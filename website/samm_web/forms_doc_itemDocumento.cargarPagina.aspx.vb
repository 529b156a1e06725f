' Sets up the item-detail page of a document according to its type, its state, the user's role
' permissions and company settings. s_cargarPagina does the work: it toggles grid columns, buttons
' and search controls, builds catalog and document search filters, loads the document's genealogy
' upward and downward, and fills the grid through s_cargarItems. It also wires client scripts for
' print, attachments, select-all and save-and-return. It reads fields that must already be loaded,
' mainly m_obj_documento, m_enu_tipoDocumento and a_int_idDocumento. For a saved document it calls
' s_inicializarBotonClasificar, which configures the classify button from the functionality rows
' matching the current role.
Imports capadatos.samm_datos
Imports controles
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports System.Web.Script.Services

Imports System.Data

Imports System.Linq
Imports samm_logica.Aplicacion
Imports System.Web.UI.HtmlControls
Imports website.samm_controles
Imports samm_logica.GenericResponse
Imports Newtonsoft.Json

Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento

    ''' <summary>
    ''' Recomputes every visibility and filter on each call, so the order of steps matters: later
    ''' branches overwrite earlier settings, e.g. drp_modelos hidden for non-contract types is shown
    ''' again for solOrden. When p_bln_deseleccionar is True, the grid selection and current item id
    ''' are cleared first, so later steps run with no item selected.
    ''' </summary>
    Private Sub s_cargarPagina(p_bln_deseleccionar As Boolean)
        ' Built from the current role and its permission table, this object is only used for the
        ' "valorbase" column check; duplicate permissions later use a separate Seguridad instance.
        Dim l_obj_seg = New samm_logica.Seguridad(web.f_str_rolActual(), web.f_dtt_permisos())
        Dim strTareasPuenteados As String = ""

        ' Currency loaded from the document's currency id; its name and abbreviation feed the
        ' currency label further down.
        a_obj_moneda = New gen_moneda(m_obj_documento.a_int_id_moneda, web.f_int_usuarioActual())
        bti_disponibles.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equiposDisponibles")

        chk_filtraTarifas.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "filtrartarifas")
        chk_filtraTarifas.Visible = (m_enu_tipoDocumento = enu_tipoDocumento.sub_alquiler) ' se muestra solo para subalquiler

        bti_calcular.Visible = False
        ' Starting default, true only when the role string equals "1". For saved documents it is
        ' replaced by the per-type "DuplicarItems" permission, or forced False when the state does
        ' not allow edits.
        a_bol_permiteDuplicarItem = (web.f_str_rolActual() = "1")

        If p_bln_deseleccionar Then
            grd_itemDocumento.SelectedIndex = -1
            a_int_idItem = 0
        End If

        ' Column index 13 depends on the column order in the grid markup and is shown only for
        ' contracts and quotations whose role has the "valorbase" item permission; adding or
        ' removing earlier columns shifts this index.
        If m_enu_tipoDocumento = enu_tipoDocumento.contrato Or m_enu_tipoDocumento = enu_tipoDocumento.cotizacion Then
            If l_obj_seg.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "valorbase") Then
                grd_itemDocumento.Columns(13).Visible = True
            Else
                grd_itemDocumento.Columns(13).Visible = False
            End If
        Else
            grd_itemDocumento.Columns(13).Visible = False
            drp_modelos.Visible = False
        End If

        ' For inventory entries the calculate button appears only when the entry is an adjustment.
        ' This runs before the saved-document check, so it is decided for every call.
        If m_enu_tipoDocumento = enu_tipoDocumento.entradaInventario Then
            Dim l_obj_entrada = New doc_documento_entrada(a_int_idDocumento, web.f_str_empresaActual())
            If l_obj_entrada.a_bol_esPorAjuste Then
                bti_calcular.Visible = True
            Else
                bti_calcular.Visible = False
            End If
        End If


        Dim l_obj_estados As doc_estadoTipoDocumento
        ' Everything up to the matching Else runs only for a document id above zero; otherwise
        ' only s_ocultarControles(False, True) runs before the common tail that wires the grid
        ' header and buttons.
        If a_int_idDocumento > 0 Then
            doc_estado.Visible = True
            doc_estado.a_int_idDocumento = a_int_idDocumento
            doc_estado.s_enlazarEstados()
            s_inicializarBotonClasificar()
            'experimento para filtro
            Dim l_int_alqui As Integer = f_int_esAlquilerelDocumentoPadre()
            Dim strfiltroalquiler As String = ""
            ' When the parent lookup returns a positive id, the catalog search is limited to
            ' catalog ids in that rental's active detail rows; e.g. 57 yields a subquery ending in
            ' [id_documento.alquiler]=57. Otherwise the empty string clears any earlier temporary
            ' filter.
            If l_int_alqui > 0 Then
                strfiltroalquiler = "id in (select id_catalogo from equ_detallealquiler where active=1 and id_catalogo>0 and [id_documento.alquiler]=" & l_int_alqui & " )"
            End If
            bus_catalogo.a_str_filtroTemporal = strfiltroalquiler

            If bus_catalogo.a_str_filtroTemporal = "" Then
                bus_catalogo.a_str_filtroTemporal &= strTareasPuenteados
            Else
                If strTareasPuenteados <> "" Then
                    bus_catalogo.a_str_filtroTemporal &= "and" & strTareasPuenteados
                End If
            End If

            If (m_enu_tipoDocumento = enu_tipoDocumento.sub_alquiler) Then
                ' The tariff filter checkbox defaults to checked only on the first load; on
                ' postbacks the user's choice is kept and s_filtrartarifas applies it.
                If Not IsPostBack Then
                    chk_filtraTarifas.Checked = True
                End If
                s_filtrartarifas()
            End If

            'proceso validar si mostrar o no margen segun parametrizacion guardada
            Dim l_enu_calcularMargen As enu_calcularMargen = Documento.f_enu_obtenerCalculoMargen(web.f_str_empresaActual)
            ' Margin columns are found by header text, not index, and each is followed by a hidden
            ' companion at index + 1. The first loop shows the first match only for ANTES_DE_IVA;
            ' the second starts after that pair and shows the next match only for DESPUES_IVA.
            ' Example: headers at 20 and 24 give 20–21 for before-VAT and 24–25 for after-VAT. If
            ' the text appears once, only the first pair is set.
            If m_bol_mostrarMargen AndAlso Not l_enu_calcularMargen.Equals(enu_calcularMargen.ninguna) Then
                Dim l_str_nombreColumna = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_porcMargen")
                Dim l_int_posiSegundaColumna = 0
                For l_int_ciclo = 0 To grd_itemDocumento.Columns.Count - 1
                    If grd_itemDocumento.Columns(l_int_ciclo).HeaderText = l_str_nombreColumna Then
                        grd_itemDocumento.Columns(l_int_ciclo).Visible = l_enu_calcularMargen.Equals(enu_calcularMargen.ANTES_DE_IVA)
                        grd_itemDocumento.Columns(l_int_ciclo + 1).Visible = l_enu_calcularMargen.Equals(enu_calcularMargen.ANTES_DE_IVA) 'esto es para la columna oculta
                        l_int_posiSegundaColumna = l_int_ciclo + 2
                        Exit For
                    End If
                Next
                For l_int_ciclo = l_int_posiSegundaColumna To grd_itemDocumento.Columns.Count - 1
                    If grd_itemDocumento.Columns(l_int_ciclo).HeaderText = l_str_nombreColumna Then
                        grd_itemDocumento.Columns(l_int_ciclo).Visible = l_enu_calcularMargen.Equals(enu_calcularMargen.DESPUES_IVA)
                        grd_itemDocumento.Columns(l_int_ciclo + 1).Visible = l_enu_calcularMargen.Equals(enu_calcularMargen.DESPUES_IVA)  'esto es para la columna oculta
                        Exit For
                    End If
                Next
            End If
            ' Column index 31 is shown only for inventory entries and reception entries; like
            ' index 13 it depends on the markup's column order.
            If m_enu_tipoDocumento = enu_tipoDocumento.entradaInventario Or m_enu_tipoDocumento = enu_tipoDocumento.recepcionEntrada Then
                grd_itemDocumento.Columns(31).Visible = True
            Else
                grd_itemDocumento.Columns(31).Visible = False
            End If
            s_mostrarControles()
            s_cargarControlInformacion()

            ' The currency label is filled only when the currency id is above 1; e.g. abbreviation
            ' "ABC" with trm 4000 gives "<label>: <name>(ABC 4000)". Otherwise the label is
            ' emptied.
            If m_obj_documento.a_int_id_moneda > 1 Then
                lbl_monedaDocumento.Text = website.Resources.res_metadata.gen_moneda_moneda & ": " & a_obj_moneda.a_str_moneda & "(" & a_obj_moneda.a_str_abreviatura & " " & m_obj_documento.a_dbl_trm & ")"
                lbl_monedaDocumento.CssClass = "lbl_textoInformacion"
            Else
                lbl_monedaDocumento.Text = ""
            End If

            ' This state object decides editability further down: it chooses the
            ' duplicate-permission branch and whether the document search is bound or the controls
            ' are hidden.
            l_obj_estados = New doc_estadoTipoDocumento(m_obj_documento.a_int_id_estadoTipoDocumento, web.f_int_usuarioActual())
            ' Catalog types are first loaded with no filter; the solReCotizacion branch reloads
            ' them restricted to "afectaInventario=1".
            s_cargarDatos_tipoCatalogo("")
            ' Exactly one branch runs per type; types with no branch fall to the final Else, which
            ' hides the contract, recost, warranty, tempario and model controls.
            If m_enu_tipoDocumento = enu_tipoDocumento.solOrden Then
                lbl_modelo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "tempariosDe")
                bti_recostear.Visible = True
                Dim l_obj_solOrden As New doc_documento_ot(a_int_idDocumento, web.f_int_usuarioActual)
                Dim l_obj_equipo As New equ_equipo(l_obj_solOrden.a_int_id_equipo, web.f_int_usuarioActual)
                ' The model data and recurrent-model row appear only when the order has equipment,
                ' and the warranty-dates button only when that equipment's catalog handles an hour
                ' meter. The equipment object is still built and passed to s_equipoEnContrato when
                ' the id is 0.
                If l_obj_solOrden.a_int_id_equipo > 0 Then
                    s_cargar_datos_modelo(l_obj_solOrden.a_int_id_equipo)
                    tr_modeloRecu.Visible = True
                    bti_fechasGarantia.Visible = Equipo.f_bol_manejaHorometro(l_obj_equipo.a_int_id_catalogo_equipo)
                Else
                    tr_modeloRecu.Visible = False
                    bti_fechasGarantia.Visible = False
                End If
                s_equipoEnContrato(l_obj_equipo)

                lbl_modelo.Visible = True
                drp_modelos.Visible = True

            ElseIf m_enu_tipoDocumento = enu_tipoDocumento.cotizacion Then
                Dim l_obj_solSCC As New doc_documento_solicitud(a_int_idDocumento, web.f_int_usuarioActual)
                Dim l_obj_equipo As New equ_equipo(l_obj_solSCC.a_int_id_equipo, web.f_int_usuarioActual)

                s_equipoEnContrato(l_obj_equipo)
                tr_modeloRecu.Visible = False
                bti_recostear.Visible = False
                bti_fechasGarantia.Visible = False
                bti_disponibles.Visible = False
                drp_modelos.Visible = False

            ElseIf m_enu_tipoDocumento = enu_tipoDocumento.contrato Then
                ' For contracts the equipment is read through doc_documento_cotizacion loaded with
                ' the same document id.
                Dim l_obj_contrato As New doc_documento_cotizacion(a_int_idDocumento, web.f_int_usuarioActual)
                Dim l_obj_equipo As New equ_equipo(l_obj_contrato.a_int_id_equipo, web.f_int_usuarioActual)

                s_equipoEnContrato(l_obj_equipo)
                tr_modeloRecu.Visible = False
                bti_recostear.Visible = False
                bti_fechasGarantia.Visible = Equipo.f_bol_manejaHorometro(l_obj_equipo.a_int_id_catalogo_equipo)
                bti_disponibles.Visible = False
                drp_modelos.Visible = False

            ElseIf m_enu_tipoDocumento = enu_tipoDocumento.solReCotizacion Then
                bti_mostrarContrato.Visible = False
                lbl_contrato.Visible = False
                tr_modeloRecu.Visible = False
                bti_recostear.Visible = False
                bti_fechasGarantia.Visible = False

                bus_tempario.Visible = False
                lbl_tempario.Visible = False
                s_cargarDatos_tipoCatalogo("afectaInventario=1")
                ' Unless the catalog search is bound to the spare-parts table, it is restricted to
                ' subtypes whose catalog type affects inventory. The clause becomes the whole
                ' filter when none exists; otherwise it is appended with " AND " only if not
                ' already present, so repeated postbacks don't stack it. The search is then
                ' rebound.
                If bus_catalogo.a_str_tabla <> "cat_catalogo.repuesto" Then
                    If bus_catalogo.a_str_filtros = "" Then
                        bus_catalogo.a_str_filtros = "id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0 and afectaInventario=1))"
                    ElseIf bus_catalogo.a_str_filtros <> "" And Not bus_catalogo.a_str_filtros.Contains(" AND id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0 and afectaInventario=1))") Then
                        bus_catalogo.a_str_filtros &= " AND id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0 and afectaInventario=1))"
                    End If
                End If
                bus_catalogo.s_enlazar()
                bti_disponibles.Visible = False
                drp_modelos.Visible = False

            ElseIf m_enu_tipoDocumento = enu_tipoDocumento.solicitudServicio Then

                drp_modelos.Visible = True
                lbl_modelo.Visible = True
            ElseIf m_enu_tipoDocumento = enu_tipoDocumento.entradaInventario Then
                ' For inventory entries, negative quantities are allowed only when the entry is an
                ' adjustment.
                Dim l_obj_entrada As New doc_documento_entrada(a_int_idDocumento)
                a_bol_permiteCantidadesNegativas = l_obj_entrada.a_bol_esPorAjuste
                bti_disponibles.Visible = False
                drp_modelos.Visible = False
            ElseIf m_enu_tipoDocumento = enu_tipoDocumento.recepcionEntrada Then

                bus_tempario.Visible = True
                drp_modelos.Visible = False
            Else
                bti_mostrarContrato.Visible = False
                lbl_contrato.Visible = False
                tr_modeloRecu.Visible = False
                bti_recostear.Visible = False
                bti_fechasGarantia.Visible = False

                bus_tempario.Visible = False
                lbl_tempario.Visible = False
                bti_disponibles.Visible = False
                drp_modelos.Visible = False
                lbl_modelo.Visible = False
            End If
            '---s_Filtrar elementos empresa----------------------------------------
            s_filtrarCatalogoPermisos()
            '-------------------------------------

            'permiso reorden
            bti_reorden.Visible = ((m_enu_tipoDocumento = enu_tipoDocumento.solicitudServicio))

            'Imprimir
            bti_imprimir.OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_" & m_enu_tipoDocumento.ToString & "','imp',null,null,'&id=" & HttpUtility.JavaScriptStringEncode(Request.QueryString("d")) & "');return false;"
            'archivo adjunto
            bti_archivos.OnClientClick = "javascript:popup_ventanaNuevo('-','','','','&t=arc&tab=doc_documento_" & m_enu_tipoDocumento.ToString & "&id=" & a_int_idDocumento & "');"
            ' decidir si visualizar panel de documento padre
            tr_doc_padre.Visible = False
            ' The parent-document panel appears only when the document has a parent and the count
            ' query returns a positive number of parent items with a catalog id. m_dtt_items is
            ' queried only while it is Nothing, so later calls on the same instance reuse the
            ' first count.
            If m_obj_documento.a_int_id_documento > 0 Then
                ' contar la cantidad de items del documento
                If (m_dtt_items Is Nothing) Then _
                    m_dtt_items = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & m_obj_documento.a_int_id_documento & " and id_catalogo>0", "1", "count (id) as cantidad", web.f_str_empresaActual("doc_itemDocumento"))
                If m_dtt_items.Rows.Count > 0 AndAlso m_dtt_items.Rows(0)("cantidad") > 0 Then
                    tr_doc_padre.Visible = True
                    bti_documentoPadre.CommandArgument = m_obj_documento.a_int_id_documento
                End If
            End If
            ' The related-documents row is always the complement of the parent-document row.
            tr_documentos.Visible = Not tr_doc_padre.Visible
            'si llega aca
            If l_obj_estados.a_bol_editaDocumento Then
                ' With an editable state and the item-edit right, duplication follows the per-type
                ' "DuplicarItems" item permission; types with no branch keep the role-based
                ' default. A non-editable state turns duplication off.
                If m_bol_editarItem Then
                    Dim l_obj_seguridad As New Seguridad
                    l_obj_seguridad.s_setPermisos(web.f_str_rolActual())
                    If m_enu_tipoDocumento = enu_tipoDocumento.contrato Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.contrato, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.solOrden Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.solOrden, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.solicitudServicio Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.solicitudServicio, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.entradaInventario Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.entradaInventario, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.sub_alquiler Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.sub_alquiler, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.ingresoEquipoReparacion Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.ingresoEquipoReparacion, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.solReCotizacion Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.solReCotizacion, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.recepcionEntrada Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.recepcionEntrada, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.reforma Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.reforma, "DuplicarItems")
                    ElseIf m_enu_tipoDocumento = enu_tipoDocumento.solReCotizacion Then
                        a_bol_permiteDuplicarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.solReCotizacion, "DuplicarItems")
                    End If

                End If
            Else
                a_bol_permiteDuplicarItem = False
            End If
            ' Buscar el primer ID de item del documento para encontrar los documentos asociados (Hacia arriba)
            Dim l_dtt_doc_item_por_genealogia As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento = " & a_int_idDocumento, "", "top 1 id, id_documento", web.f_str_empresaActual())
            ' Upward genealogy starts from the first item row returned (top 1, no ordering). With
            ' no items, a_obj_itemsGenealogiaDocumento_asc keeps its previous value. Both
            ' genealogy calls block on .Result until the asynchronous work completes.
            If (l_dtt_doc_item_por_genealogia.Rows.Count > 0) Then
                a_obj_itemsGenealogiaDocumento_asc = Documento.f_obj_obtenerGenealogia_asc(
                    l_dtt_doc_item_por_genealogia.Rows(0)("id"),
                    web.f_str_empresaActual(),
                    web.f_int_usuarioActual()).Result
            End If
            ' Buscar documentos asociados para este documento (Hacia abajo)
            a_lst_itemsGenealogiaDocumento_desc = Documento.f_lst_obtenerGenealogiaXDocumento_desc(
                a_int_idDocumento,
                web.f_str_empresaActual(),
                web.f_int_usuarioActual()).Result

            If l_obj_estados.a_bol_editaDocumento Then

                ' agregar equipos a la última solicitud de servicio
                If Not (l_obj_estados.a_str_estadoTipoDocumento_codigo = "NUE" And m_obj_documento.a_int_id_tipodocumento = 2) Then
                    ' The document search lists every other document not in the "CAN" state. For a
                    ' document whose state code is "NUE" and whose type id is 2, the controls are
                    ' hidden instead. Items are loaded in both cases.
                    bus_documento.a_str_filtros = "id<>" & a_int_idDocumento & "and [id_estadoTipoDocumento] not in (select id from doc_estadoTipoDocumento where estadoTipoDocumento_codigo='CAN')"
                    bus_documento.s_enlazar()
                Else
                    s_ocultarControles(True, True)
                End If
                s_cargarItems()

            Else
                s_ocultarControles(True, True)
                ' mostrar los items del documento
                s_cargarItems()
            End If

            ' Adding items is disabled only when doc_itemDocumento is multi-company and the
            ' current company is not a leaf company.
            If Aplicacion.f_bol_tablaMultiempresa("doc_itemDocumento") Then
                If Aplicacion.f_bol_esEmpresaHoja(web.f_str_empresaActual()) Then
                    s_habilitarAgregarItems(True)
                Else
                    s_habilitarAgregarItems(False)
                End If
            Else
                s_habilitarAgregarItems(True)
            End If

        Else
            ' ocultar los controles de acuerdo al estado actual
            s_ocultarControles(False, True)
        End If

        ' The header select-all checkbox gets the grid's client id and row count for
        ' habilitarTodosItems. The guard skips this when the grid has no rows, since the header
        ' row is then not available to wire.
        If grd_itemDocumento.Rows.Count > 0 Then
            CType(grd_itemDocumento.HeaderRow.FindControl("chb_habilitar"), CheckBox).Attributes("onclick") = "habilitarTodosItems(this,'" & grd_itemDocumento.ClientID & "'," & grd_itemDocumento.Rows.Count & ")"
        End If

        bti_eliminar.Enabled = m_bol_borrarLinea
        ' A separate state object, built with -1 as the user argument, decides whether the
        ' edit-item button is enabled.
        Dim l_obj_estadoEditar = New doc_estadoTipoDocumento(m_obj_documento.a_int_id_estadoTipoDocumento, -1)
        bti_editarItem.Enabled = l_obj_estadoEditar.a_bol_editaDocumento
        ' Save-and-return mirrors the refresh-grid button's visibility and enabled state, so it
        ' must run after the show/hide routines. Its click navigates to the document page; e.g.
        ' type contrato with id 15 opens /forms/doc/doc_documento_contrato.aspx?id=15 under the
        ' site root.
        bti_guardarYVolver.Visible = bti_actualizarGrilla.Visible
        bti_guardarYVolver.Enabled = bti_actualizarGrilla.Enabled
        bti_guardarYVolver.OnClientClick = "window.location='" & web.f_str_sitioWeb() & "/forms/doc/doc_documento_" & m_enu_tipoDocumento.ToString & ".aspx?id=" & a_int_idDocumento & "'"

        'filtro
        pnl_filtros.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "buscarItem")
        ' When expanded, the filter panel header shows "-"; when collapsed, it shows the panel's
        ' group title.
        clp_filtro.ExpandedText = "-"
        clp_filtro.CollapsedText = pnl_filtros.GroupingText
        lbl_familia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia")
        Dim l_dtt_items As New DataTable
        ' Finds items whose spare-part catalog entry is active but has vigente = 0. The label gets
        ' the resource message followed by each inventory code, separated by two spaces. With no
        ' such items the label is left as it was.
        l_dtt_items = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idDocumento & " and id_catalogo in (select id from [cat_catalogo.repuesto] where active=1 and vigente = 0 )", "", "cat_catalogo_codigoInventario", web.f_str_empresaActual())
        If l_dtt_items.Rows.Count > 0 Then
            lbl_agregavigencia.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "vigenciaElementos")
            For Each l_dtr_row As DataRow In l_dtt_items.Rows
                lbl_agregavigencia.Text &= "  " & l_dtr_row("cat_catalogo_codigoInventario")
            Next
        End If

        s_campoEsurgente()
        s_configurar_CamposAdicionales()

        ' The summary label is filled by running "_ResumenItemDocumento" with the raw "d" query
        ' value, only when that parameter is present.
        If Request.QueryString("d") <> "" Then
            lbl_procedimientoAlmacenado.Text = doc_itemDocumento.f_str_ejecutarResumenItemDocumento(Request.QueryString("d"), "_ResumenItemDocumento", "", web.f_int_usuarioActual)
        End If
        ' The tempario search and label end up hidden on every call, overriding the
        ' recepcionEntrada branch that showed the search.
        bus_tempario.Visible = False
        lbl_tempario.Visible = False
    End Sub

    Public Sub s_inicializarBotonClasificar()
        ' The type comes from a_obj_documento's type id, not from m_enu_tipoDocumento, and forms
        ' the parent control name doc_documento_<type>.
        Dim l_enu_tipoDocumento As enu_tipoDocumento = CType(a_obj_documento.a_int_id_tipodocumento, enu_tipoDocumento)
        Dim l_dtt_atributosDocumento As DataTable
        ' Role "1" reads the functionality table directly by parent control and the
        ' "atributosDocumento" command. Other roles read the same command through their profile's
        ' assigned functionalities, limited to active rows.
        If web.f_str_rolActual() = 1 Then
            l_dtt_atributosDocumento = gui_funcionalidad.f_dttgui_funcionalidades("gui_funcionalidad_padre_nombreControl = 'doc_documento_" & l_enu_tipoDocumento.ToString & "' and [nombreComando] = '" & "atributosDocumento" & "' and id_tipoFuncionalidad = " & enu_tipoFuncionalidad.comando, "", "funcionalidad, urlImagen, url, tooltip", "")
        Else
            l_dtt_atributosDocumento = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil=" & web.f_str_rolActual() & " and [controlPadre]='doc_documento_" & l_enu_tipoDocumento.ToString & "' and [gui_funcionalidad_nombreComando] = '" & "atributosDocumento" & "' and [gui_funcionalidad_id_tipoFuncionalidad]=" & enu_tipoFuncionalidad.comando & "and active=1", "", "gui_funcionalidad_funcionalidad funcionalidad, gui_funcionalidad_urlImagen urlImagen, gui_funcionalidad_url url, gui_funcionalidad_tooltip tooltip", "")
        End If

        ' Only the first row configures the button; further rows are ignored. With no row the
        ' button is hidden.
        If l_dtt_atributosDocumento.Rows.Count > 0 Then
            'Incluir Tooltip vienen del panel de funcionalidades
            bti_clasificar.ToolTip = l_dtt_atributosDocumento.AsEnumerable().ElementAtOrDefault(0).Item("funcionalidad") & " - " & l_dtt_atributosDocumento.AsEnumerable().ElementAtOrDefault(0).Item("tooltip")
            ' The image path is relative to the page, under ../../images/botones/, followed by the
            ' row's urlImagen value.
            bti_clasificar.ImageUrl() = "../../images/botones/" & l_dtt_atributosDocumento.AsEnumerable().ElementAtOrDefault(0).Item("urlImagen")
            bti_clasificar.Height = New System.Web.UI.WebControls.Unit(42, UnitType.Pixel)
            bti_clasificar.Width = New System.Web.UI.WebControls.Unit(42, UnitType.Pixel)
            bti_clasificar.CssClass = "imb"
            ' Opens the row's url with the document id in a 400x600 window; returning false
            ' cancels the button's postback.
            bti_clasificar.OnClientClick = "javascript:window.open('" & l_dtt_atributosDocumento.AsEnumerable().ElementAtOrDefault(0).Item("url") & "?id_documento=" & a_int_idDocumento & "','','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,width=400px,height=600px');return false;"
            bti_clasificar.Visible = True
        Else
            bti_clasificar.Visible = False
        End If

    End Sub

End Class
End Namespace
