' Shows and hides the item-document page's grid columns, buttons, labels and search controls, sets
' up its popup, and flattens nested item rows into a display table. Grid columns are found by
' comparing each column header with resource text, so hiding works only when the headers match
' those texts. s_mostrarControles and s_ocultarControles set the editing area to two opposite
' states; s_ocultarControles also sets buttons that s_mostrarControles leaves alone.
' s_estructuraItem walks the parent-child item links recursively. It uses m_dtv_items as a shared
' filtered view and appends rows to m_dtt_items in depth-first order, with deeper rows given
' longer indentation.
Imports samm_logica
Imports capadatos
Imports reportes
Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits samm_web.FormularioDocumento

#Region "Mostrar ocultar controles"
    ''' <summary>
    ''' Hides item grid columns based on the document type and the current role's permissions. Each
    ''' column is matched by comparing its HeaderText with the text returned for a resource key, so
    ''' a header that differs from that text is never matched. The method only sets Visible to
    ''' False, so columns hidden by an earlier call stay hidden unless other code shows them again.
    ''' </summary>
    Private Sub mostrarDependeTipoDocumento()
        Dim l_obj_seguridad As New Seguridad(f_str_rolActual(), f_dtt_permisos())
        ' For events, the planned and executed unit value columns are hidden whatever the
        ' permissions.
        If Me.m_enu_tipoDocumento = enu_tipoDocumento.evento Then
            For i As Integer = 0 To Me.grd_itemDocumento.Columns.Count - 1
                Select Case Me.grd_itemDocumento.Columns.Item(i).HeaderText
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_valorunitarioplaneado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_valorunitarioejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                End Select
            Next

        End If

        ' Without the "verCosto" permission for this document type, both the planned and executed
        ' cost columns are hidden.
        If l_obj_seguridad.f_bol_tienePermisoItemDocumento(Me.m_enu_tipoDocumento, "verCosto") = False Then
            For i As Integer = 0 To Me.grd_itemDocumento.Columns.Count - 1
                Select Case Me.grd_itemDocumento.Columns.Item(i).HeaderText
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_costoejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_costoplaneado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                End Select
            Next
        End If

        ' Without "verValores", every money-related column is hidden: unit values, subtotals, VAT,
        ' discount amounts and percentages, and totals. This overlaps the event rule above, which
        ' does no harm because both rules only hide.
        If l_obj_seguridad.f_bol_tienePermisoItemDocumento(Me.m_enu_tipoDocumento, "verValores") = False Then
            For i As Integer = 0 To Me.grd_itemDocumento.Columns.Count - 1
                Select Case Me.grd_itemDocumento.Columns.Item(i).HeaderText
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_valorunitarioplaneado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_valorunitarioejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_subtotalplaneado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_subtotalejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_ivaejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_ivaplaneado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_porciva")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_dtoejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_dtoplaneado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_porcdto")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_totalejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_totalplaneado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                End Select
            Next
        End If

        ' One pass over the columns applies the remaining type rules; a column that matches
        ' several blocks is simply hidden again.
        For i As Integer = 0 To Me.grd_itemDocumento.Columns.Count - 1
            ' Maintenance actions and implementations keep their planned figures but hide the
            ' executed value, subtotal, VAT, discount and total columns.
            If Me.m_enu_tipoDocumento = enu_tipoDocumento.AccionManto Or Me.m_enu_tipoDocumento = enu_tipoDocumento.Implementacion Then
                ' A header equal to the executed-cost text is passed over before matching, so that
                ' column is controlled only by the "verCosto" rule.
                If Me.grd_itemDocumento.Columns.Item(i).HeaderText <> f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_costoejecutado") Then
                    Select Case Me.grd_itemDocumento.Columns.Item(i).HeaderText
                        Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_valorunitarioejecutado")
                            Me.grd_itemDocumento.Columns(i).Visible = False
                        Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_subtotalejecutado")
                            Me.grd_itemDocumento.Columns(i).Visible = False
                        Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_ivaejecutado")
                            Me.grd_itemDocumento.Columns(i).Visible = False
                        Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_dtoejecutado")
                            Me.grd_itemDocumento.Columns(i).Visible = False
                        Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_totalejecutado")
                            Me.grd_itemDocumento.Columns(i).Visible = False
                        Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantidadejecutado")

                    End Select
                End If

            End If

            ' The urgency flag column is hidden for both implementations and events.
            If Me.m_enu_tipoDocumento = enu_tipoDocumento.Implementacion Or Me.m_enu_tipoDocumento = enu_tipoDocumento.evento Then
                Select Case Me.grd_itemDocumento.Columns.Item(i).HeaderText
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_esurgente")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                End Select
            End If

            ' Events also lose the executed quantity column.
            If m_enu_tipoDocumento = enu_tipoDocumento.evento Then
                Select Case Me.grd_itemDocumento.Columns.Item(i).HeaderText
                    Case f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantidadejecutado")
                        Me.grd_itemDocumento.Columns(i).Visible = False
                End Select
            End If
        Next
    End Sub


    ''' <summary>
    ''' Puts the editing area into its visible state, with buttons and search controls following the
    ''' page's permission flags and the document's data. bti_eliminar and bti_guardarYVolver are not
    ''' set here, so they keep whatever state a previous s_ocultarControles call gave them.
    ''' </summary>
    Private Sub s_mostrarControles()
        ' This is always True, so the tempario controls below depend only on
        ' m_bol_insertarTempario.
        Dim l_bol_mostrar As Boolean = True
        Me.bti_agregarItem.Visible = m_bol_insertarCategoria
        Me.bti_editarItem.Visible = Me.m_bol_editarLinea
        ' The button is shown only when Documento reports that this document already has
        ' temparios.
        Me.bti_doc_apptmp.Visible = Documento.f_bol_tieneTemparios(a_int_idDocumento, f_str_empresaActual("doc_itemDocumento"))
        Me.bti_gas_relacion.Visible = True

        Me.grd_itemDocumento.Visible = True

        Me.lbl_tipoCatalogo.Visible = True
        Me.lbl_catalogo.Visible = True
        Me.lbl_tempario.Visible = l_bol_mostrar And m_bol_insertarTempario
        Me.lbl_documento.Visible = True

        Me.drp_tipoCatalogo.Visible = True
        Me.tr_catalogo.Visible = True

        ' The search filter leaves out tempario ids that are already linked to an active item of
        ' this document, so they are not offered again. The document id is joined into the SQL
        ' text. The filter must be set before s_enlazar so that the binding uses it.
        Me.bus_tempario.a_str_filtroTemporal = "id not in (SELECT [id_catalogo.tempario] FROM [doc_documento_catalogo.tempario]  inner join [doc_itemDocumento] on [doc_itemDocumento].active=1 and [doc_documento_catalogo.tempario] .[id_itemDocumento]=[doc_itemDocumento].[id] where [doc_documento_catalogo.tempario].[id_documento]=" & a_int_idDocumento & ")"
        ' The binding runs even when the next lines end up hiding the search control.
        Me.bus_tempario.s_enlazar()
        Me.tr_modeloRecu.Visible = l_bol_mostrar And m_bol_insertarTempario
        Me.bus_tempario.Visible = l_bol_mostrar And m_bol_insertarTempario

        Dim l_obj_seguridad As New Seguridad(f_str_rolActual(), f_dtt_permisos())
        ' The document search is offered when the role has "agregaIDocumentos_" plus the document
        ' type, under either the "itemDocumento" module or the single-space module name. Otherwise
        ' the search and its label are hidden, which overrides the label setting made earlier.
        If l_obj_seguridad.f_bln_tienePermiso("itemDocumento", "agregaIDocumentos_" & Me.m_enu_tipoDocumento) Then
            Me.bus_documento.Visible = True
            Me.lbl_documento.Visible = True
        ElseIf l_obj_seguridad.f_bln_tienePermiso(" ", "agregaIDocumentos_" & Me.m_enu_tipoDocumento) Then
            Me.bus_documento.Visible = True
            Me.lbl_documento.Visible = True
        Else
            Me.bus_documento.Visible = False
            Me.lbl_documento.Visible = False
        End If

        Me.bti_actualizarGrilla.Visible = True

        Me.lbl_contrato.Visible = True
        Me.lbl_documento_padre.Visible = True
        Me.bti_documentoPadre.Visible = True
        ' The checkbox appears only when the page allows tempario editing and
        ' f_bol_tieneTempariosFacturaTodo returns True for this document.
        Me.chb_editarTempario.Visible = m_bol_editaTempario And Documento.f_bol_tieneTempariosFacturaTodo(a_int_idDocumento, f_str_empresaActual("doc_itemDocumento"))
        ' The initial check state is set only on the first load, so the user's choice survives
        ' postbacks.
        If IsPostBack = False Then
            Me.chb_editarTempario.Checked = Me.m_bol_editaTempario
        End If

        Me.chb_editarTempario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "editarTempario")

        Me.chb_mostrarUbicacionesExistencia.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "mostrarExistenciasEnBodega")

        ' The document is loaded to read its subtype. The checkbox is made visible only for
        ' subtype 2 and is never hidden here, so other subtypes keep whatever visibility it
        ' already had.
        Dim l_obj_documento As New capadatos.samm_datos.doc_documento(a_int_idDocumento, f_str_empresaActual())
        If l_obj_documento.a_int_id_subtipoDocumento = 2 Then ' Venta de repuestos
            Me.chb_mostrarUltimosRepuestos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "mostrarUltimosRepuestos")
            Me.chb_mostrarUltimosRepuestos.Visible = True
        End If

        Me.lnk_importar.Visible = m_bol_importarItems
        Me.lnk_importar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "importaritems")
        ' The client-side handler opens the import popup for this document and returns false, so
        ' clicking the link causes no postback.
        Me.lnk_importar.OnClientClick = "javascript:popup_ventanaNuevo('doc_itemdocumento','item&d=" & Me.a_int_idDocumento & "');return false;"
    End Sub
    ''' <summary>
    ''' Puts the editing area into its hidden state. p_bol_grilla keeps the grid shown, and
    ''' p_bol_ocultarAceptar set to True also hides the edit, refresh and save-and-return buttons.
    ''' For example, (True, False) leaves the grid, edit, refresh and save-and-return visible and
    ''' hides everything else set here.
    ''' </summary>
    Private Sub s_ocultarControles(ByVal p_bol_grilla As Boolean, ByVal p_bol_ocultarAceptar As Boolean)
        Me.bti_eliminar.Visible = False

        Me.bti_agregarItem.Visible = False
        Me.bti_editarItem.Visible = Not p_bol_ocultarAceptar

        Me.bti_doc_apptmp.Visible = False
        Me.bti_gas_relacion.Visible = False
        Me.grd_itemDocumento.Visible = p_bol_grilla

        Me.drp_tipoCatalogo.Visible = False
        Me.lbl_tipoCatalogo.Visible = False
        Me.lbl_catalogo.Visible = False
        Me.lbl_tempario.Visible = False
        Me.lbl_documento.Visible = False
        Me.tr_catalogo.Visible = False

        Me.bus_tempario.Visible = False
        Me.bus_documento.Visible = False

        Me.bti_actualizarGrilla.Visible = Not p_bol_ocultarAceptar
        ' Save-and-return copies the refresh button's visibility, so this line must stay after the
        ' refresh assignment.
        Me.bti_guardarYVolver.Visible = Me.bti_actualizarGrilla.Visible


        Me.lbl_contrato.Visible = False
        Me.lbl_documento_padre.Visible = False
        Me.bti_documentoPadre.Visible = False
        Me.tr_modeloRecu.Visible = False

        Me.lnk_importar.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' Shorthand overload that passes False for p_bol_mostrarSamm.
    ''' </summary>
    Private Sub s_propiedadesPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        s_propiedadesPopup(p_str_control, p_str_titulo, p_str_parametro, False)
    End Sub
    ''' <summary>
    ''' Fills in the hosting page's popup and marks it visible. The CType cast throws
    ''' InvalidCastException when the page does not derive from FormularioASPX.
    ''' </summary>
    Private Sub s_propiedadesPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String, ByVal p_bol_mostrarSamm As Boolean)
        With CType(Me.Page, FormularioASPX).popup
            .a_bol_mostrarSAMM = p_bol_mostrarSamm
            .a_str_titulo = p_str_titulo
            .a_str_control = p_str_control
            .a_str_parametro = p_str_parametro
            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Recursively flattens the item tree below p_int_idSuperior into m_dtt_items in depth-first
    ''' order. Each child row is copied with its amounts formatted and its indentation prefix, and
    ''' its own children follow straight after it. p_int_numeroDigitos sets the number of decimals
    ''' for money and cost values.
    ''' </summary>
    Private Sub s_estructuraItem(ByVal p_int_idSuperior As Integer, ByVal p_str_TAB As String, ByVal p_int_numeroDigitos As Integer)
        Dim l_dtr_nvo_item As DataRow
        ' A separate view over the same table checks for children without disturbing m_dtv_items.
        ' CurrentRows leaves out deleted rows.
        Dim l_dtv_itemsTemp As New DataView(m_dtv_items.Table)
        l_dtv_itemsTemp.RowStateFilter = DataViewRowState.CurrentRows

        l_dtv_itemsTemp.Sort = "ordenSinPrioridad,orden,ordenActual"

        ' The shared view is narrowed to direct children of this parent. Recursive calls overwrite
        ' this filter, so after the outermost call returns, the filter is left on the last level
        ' visited. Callers that read m_dtv_items afterwards must reset it.
        m_dtv_items.RowFilter = "id_itemdocumento_superior=" & p_int_idSuperior

        m_dtv_items.Sort = "ordenSinPrioridad,orden,ordenActual"

        ' The document object is created the first time it is needed and reused after that.
        If a_obj_documento Is Nothing Then
            a_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idDocumento, f_int_usuarioActual())
        End If
        ' ToTable takes a snapshot before the loop starts, so recursive calls that change
        ' m_dtv_items' filter do not change the rows being iterated.
        For Each l_dtr_item As DataRow In m_dtv_items.ToTable.Rows
            l_dtr_nvo_item = m_dtt_items.NewRow
            l_dtr_nvo_item("id") = l_dtr_item("id")
            l_dtr_nvo_item("id_itemDoc_sup") = l_dtr_item("id_itemDocumento_superior")
            l_dtr_nvo_item("id_opcion") = l_dtr_item("id_opcion")
            l_dtr_nvo_item("itemDoc_padre_cantidad") = l_dtr_item("doc_itemdocumento_padre_cantidadPlaneado")
            l_dtr_nvo_item("item") = l_dtr_item("item")
            l_dtr_nvo_item("catalogo") = l_dtr_item("catalogo")
            l_dtr_nvo_item("id_centroCosto") = l_dtr_item("id_centroCosto")
            l_dtr_nvo_item("id_incoterm") = l_dtr_item("id_incoterm")
            l_dtr_nvo_item("codigo") = l_dtr_item("codigo")
            ' Stores the indentation prefix for this level, which shows nesting in the grid.
            l_dtr_nvo_item("item_espacio") = p_str_TAB
            l_dtr_nvo_item("detalle") = l_dtr_item("detalle")
            l_dtr_nvo_item("id_catalogo") = l_dtr_item("id_catalogo")
            l_dtr_nvo_item("unidades") = l_dtr_item("unidades")
            l_dtr_nvo_item("precio") = f_str_AgregarformatoMoneda(l_dtr_item("valorUnitarioPlaneado"), p_int_numeroDigitos)
            ' Discount, planned quantity and executed quantity go through the general decimal
            ' parameter for the quotation setting instead of the currency helper.
            l_dtr_nvo_item("descuento") = Aplicacion.f_str_parametroGeneralDecimal(enu_config.cotizacion.ToString, "general", f_str_empresaActual(), l_dtr_item("porcdto"))
            l_dtr_nvo_item("porciva") = l_dtr_item("porciva")
            l_dtr_nvo_item("cantidad") = Aplicacion.f_str_parametroGeneralDecimal(enu_config.cotizacion.ToString, "general", f_str_empresaActual(), l_dtr_item("cantidadPlaneado"))
            l_dtr_nvo_item("precio_e") = f_str_AgregarformatoMoneda(l_dtr_item("valorUnitarioEjecutado"), p_int_numeroDigitos)
            l_dtr_nvo_item("cantidad_e") = Aplicacion.f_str_parametroGeneralDecimal(enu_config.cotizacion.ToString, "general", f_str_empresaActual(), l_dtr_item("cantidadEjecutado"))
            l_dtr_nvo_item("urgente") = l_dtr_item("esUrgente")
            l_dtr_nvo_item("costear") = l_dtr_item("costear")
            l_dtr_nvo_item("id_bodega") = l_dtr_item("id_bodega")

            l_dtr_nvo_item("ivaPlaneado") = f_str_AgregarformatoMoneda(l_dtr_item("ivaPlaneado"), p_int_numeroDigitos)
            l_dtr_nvo_item("ivaEjecutado") = f_str_AgregarformatoMoneda(l_dtr_item("ivaEjecutado"), p_int_numeroDigitos)
            l_dtr_nvo_item("descuento_P") = f_str_AgregarformatoMoneda(l_dtr_item("dtoPlaneado"), p_int_numeroDigitos)
            l_dtr_nvo_item("descuento_E") = f_str_AgregarformatoMoneda(l_dtr_item("dtoEjecutado"), p_int_numeroDigitos)
            l_dtr_nvo_item("subTotalPlaneado") = f_str_AgregarformatoMoneda(l_dtr_item("subTotalPlaneado"), p_int_numeroDigitos)
            l_dtr_nvo_item("subTotalEjecutado") = f_str_AgregarformatoMoneda(l_dtr_item("subTotalEjecutado"), p_int_numeroDigitos)
            l_dtr_nvo_item("TotalPlaneado") = f_str_AgregarformatoMoneda(l_dtr_item("TotalPlaneado"), p_int_numeroDigitos)
            l_dtr_nvo_item("TotalEjecutado") = f_str_AgregarformatoMoneda(l_dtr_item("TotalEjecutado"), p_int_numeroDigitos)
            ' Costs use plain FormatNumber with the same decimals rather than the currency helper.
            l_dtr_nvo_item("costo_P") = FormatNumber(l_dtr_item("costo_P"), p_int_numeroDigitos)
            l_dtr_nvo_item("costo_E") = FormatNumber(l_dtr_item("costo_E"), p_int_numeroDigitos)
            l_dtr_nvo_item("precioBase") = f_str_AgregarformatoMoneda(l_dtr_item("precioBase"), p_int_numeroDigitos)
            l_dtr_nvo_item("porcDescuento") = l_dtr_item("porcDescuento")

            l_dtr_nvo_item("id_listaprecio") = l_dtr_item("id_listaprecio")

            l_dtr_nvo_item("cantAuxiliar") = l_dtr_item("cantAuxiliar")
            ' A null margin percentage, planned margin or order falls back to zero, so these
            ' display columns never receive DBNull.
            l_dtr_nvo_item("porcMargen") = IIf(IsDBNull(l_dtr_item("porcentajeMargen")), "0", l_dtr_item("porcentajeMargen"))
            l_dtr_nvo_item("margenPlaneado") = f_str_AgregarformatoMoneda(IIf(IsDBNull(l_dtr_item("margenPlaneado")), "0", l_dtr_item("margenPlaneado")), p_int_numeroDigitos)
            l_dtr_nvo_item("orden") = IIf(IsDBNull(l_dtr_item("orden")), 0, l_dtr_item("orden"))
            m_dtt_items.Rows.Add(l_dtr_nvo_item)

            ' Checks whether the row just added has children; the method recurses only when it
            ' does.
            l_dtv_itemsTemp.RowFilter = "id_itemdocumento_superior=" & l_dtr_nvo_item("id")
            If l_dtv_itemsTemp.ToTable.Rows.Count > 0 Then
                ' Each level adds the f_str_espacios(3) block in front of its parent's prefix. For
                ' example, a first call with "" gives top rows no prefix, their children one block
                ' and their grandchildren two blocks.
                s_estructuraItem(l_dtr_nvo_item("id"), Miscelanea.f_str_espacios(3) & p_str_TAB, p_int_numeroDigitos)
            End If
        Next
    End Sub
    Private Function f_dbl_valorUnitarioCotizacion() As Double
        Return 0
    End Function
End Class
End Namespace
