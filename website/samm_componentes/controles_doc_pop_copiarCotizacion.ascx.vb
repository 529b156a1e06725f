' Pop-up component that copies items from another quotation into the document whose id arrives
' through s_establecerParametro and is kept in a_int_idRegistro. The user narrows the quotation
' list with the search fields, bti_aceptar binds the grid using f_str_obtenerFiltro, and picking a
' row stores the source id in a_int_idDocumento and builds a check-box tree whose levels
' s_crearItemsArbol loads on demand. Node values encode the node kind: "id|" for the source
' document, "id*" for an item linked to a tempario, and a bare id for any other item.
' bti_agregarDocumento then either rebuilds tempario items from catalog detail
' (s_crearItemsDesdeDetalle) or copies the checked subtree as it stands
' (s_agregarItemsRecursivamente), recomputes the target's detail, and raises OnAceptar only when
' no message comes back. State lives in ViewState because each step runs on its own postback.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports controles
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_copiarCotizacion
    Inherits Componente

    ''' <summary>
    ''' Item id read by f_int_itemSuperior; kept in ViewState, and CInt of a missing entry yields 0,
    ''' so it reads as 0 until something assigns it.
    ''' </summary>
    Private Property a_int_idItem As Integer
        Get
            Return CInt(ViewState("a_int_idItem"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idItem") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the quotation picked in the grid, which is the source of the copy. It is set on
    ''' selection and read on the later postbacks that populate the tree and add the items.
    ''' </summary>
    Private Property a_int_idDocumento As Integer
        Get
            Return CInt(ViewState("a_int_idDocumento"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Whether the current role may edit unit values. It is computed when the tree is built and
    ''' decides both how nodes are drawn and whether the whole tempario tree is forced checked
    ''' before copying. It reads False until first set.
    ''' </summary>
    Private Property a_bol_editaTempario As Boolean
        Get
            Return CBool(ViewState("a_bol_editaTempario"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_editaTempario") = value
        End Set
    End Property

    ''' <summary>
    ''' Runs when a grid row is chosen. It records the source document, shows the copy options, and
    ''' offers the recalculate option only when the source has active tempario links. The option is
    ''' always pre-checked, even when the role's permission leaves it disabled, so the rebuild path
    ''' in bti_agregarDocumento_Click is the default.
    ''' </summary>
    Protected Sub gri_cotizaciones_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_cotizaciones.Seleccionar
        Dim objSeguridad As Seguridad
        Dim dttItems As DataTable
        a_int_idDocumento = gri_cotizaciones.a_int_valorSeleccionado
        chb_copiarValores.Visible = True
        trv_documentos.Visible = True
        bti_agregarDocumento.Visible = True
        dttItems = doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("active=1 and id_documento=" & a_int_idDocumento, "", "id", web.f_str_empresaActual("doc_documento"))
        chb_recalcular.Visible = dttItems.Rows.Count > 0
        objSeguridad = New Seguridad
        objSeguridad.s_setPermisos(web.f_str_rolActual)
        chb_recalcular.Enabled = objSeguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.doc_documento, enu_permisosItemDocumento.editarValorUnitario.ToString)
        chb_recalcular.Checked = True
        ' The Integer id becomes the string that s_crearArbolItemDocumento places inside an "id in
        ' (...)" filter.
        s_crearArbolItemDocumento(a_int_idDocumento)
    End Sub

    ''' <summary>
    ''' Runs a new search and hides the tree and copy options, so a tree built for a previous
    ''' selection cannot be applied to the new result list.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_enlazarCotizaciones()
        chb_copiarValores.Visible = False
        trv_documentos.Visible = False
        bti_agregarDocumento.Visible = False
        chb_recalcular.Visible = False
    End Sub

    ''' <summary>
    ''' Copies the selection into the target document on one of two paths. With recalculation on,
    ''' tempario items are rebuilt from the catalog. Otherwise the tree is copied as checked, after
    ''' first forcing every tempario branch checked when the role cannot edit unit values, so such a
    ''' user cannot copy part of a tempario.
    ''' </summary>
    Protected Sub bti_agregarDocumento_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregarDocumento.Click
        If chb_recalcular.Checked Then
            s_crearItemsDesdeDetalle()
        Else
            If a_bol_editaTempario = False Then s_checkTodoElArbol()
            s_agregarItemsRecursivamente()
        End If
        ' lbl_mensaje holds the result of the detail recomputation at the end of either path; the
        ' accept event carrying "documento" fires only when that result is empty.
        If lbl_mensaje.Text = "" Then MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("documento", True))
    End Sub

    ''' <summary>
    ''' Fires for nodes marked PopulateOnDemand when the tree needs their children; the node's value
    ''' tells s_crearItemsArbol what to load.
    ''' </summary>
    Protected Sub trv_documentos_TreeNodePopulate(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_documentos.TreeNodePopulate
        s_crearItemsArbol(e.Node)
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws on a non-numeric parameter. Zero or a negative id hides the controls and
        ' shows the no-selection message instead.
        a_int_idRegistro = CInt(p_str)
        If a_int_idRegistro > 0 Then
            s_mostrarControles()
            ' Runs even when s_mostrarControles has hidden everything because the target's state
            ' forbids editing, so labels and lookups are ready whatever the state.
            s_inicializarControles()
        Else
            s_ocultarControles()
        End If
    End Sub

    ''' <summary>
    ''' Loads the target document and its state type. The search area is shown only when that state
    ''' allows editing the document; otherwise it is hidden and the not-allowed-to-save message is
    ''' shown.
    ''' </summary>
    Sub s_mostrarControles()
        Dim objDocumento As doc_documento_cotizacion
        Dim objEstadoTipoDocumento As doc_estadoTipoDocumento
        objDocumento = New doc_documento_cotizacion(a_int_idRegistro, web.f_int_usuarioActual)
        objEstadoTipoDocumento = New doc_estadoTipoDocumento(objDocumento.a_int_id_estadoTipoDocumento, web.f_int_usuarioActual)
        If objEstadoTipoDocumento.a_bol_editaDocumento Then
            tbl_controles.Visible = True
            tbl_controlesDerecha.Visible = True
            tbl_grilla.Visible = True
            div_trvDocumentos.Visible = True
            lbl_mensaje.Text = ""
        Else
            tbl_controles.Visible = False
            tbl_controlesDerecha.Visible = False
            tbl_grilla.Visible = False
            div_trvDocumentos.Visible = False
            lbl_mensaje.Text = Resources.res_mensajes.estadoNoPermitidoGuardar
        End If
    End Sub

    Sub s_ocultarControles()
        tbl_controles.Visible = False
        tbl_controlesDerecha.Visible = False
        tbl_grilla.Visible = False
        div_trvDocumentos.Visible = False
        lbl_mensaje.Text = Resources.res_mensajes.noHaySeleccion
    End Sub

    ''' <summary>
    ''' Sets up labels and lookups for a new target. The copy-values box is enabled and pre-checked
    ''' only for roles with the editarValorUnitario permission, the same check the rest of the
    ''' component makes through the enum's name. Roles without it always copy with planned values
    ''' cleared.
    ''' </summary>
    Sub s_inicializarControles()
        Dim objSeguridad As Seguridad
        objSeguridad = New Seguridad
        objSeguridad.s_setPermisos(web.f_str_rolActual)
        chb_copiarValores.Enabled = objSeguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.doc_documento, "editarValorUnitario")
        chb_copiarValores.Checked = chb_copiarValores.Enabled
        chb_recalcular.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recalcularValores")
        lbl_documento_cotizacion.Text = Resources.res_metadata.doc_documento_cotizacion_documento_cotizacion
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_cotizacion_id_sucursal
        lbl_id_equipo.Text = Resources.res_metadata.doc_documento_cotizacion_id_equipo
        lbl_documento_numero.Text = Resources.res_metadata.doc_documento_documento_numero
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"
        gri_cotizaciones.a_bln_mostrarSeleccionador = True
        txt_documento_numero_bus.Visible = True
        ' Only the client and branch lookups post back, so their selection handlers can narrow the
        ' next lookup in the chain; equipment is the end of that chain.
        bus_tercero_cliente.a_bol_postBack = True
        bus_sucursal.a_bol_postBack = True
        bus_equipo.s_enlazar()
        bus_tercero_cliente.s_enlazar()
        bus_sucursal.s_enlazar()
        s_cambiarEstadoControles()
        ' The grid stays hidden until a search returns at least one row.
        tbl_grilla.Visible = False
    End Sub

    Protected Sub s_cambiarEstadoControles()
        txt_documento_cotizacion.CssClass = "txt_formulario_bus"
        bus_sucursal.CssClass = "_bus"
        bus_equipo.CssClass = "_bus"
        txt_documento_numero.CssClass = "txt_entero_bus"
        bus_tercero_cliente.CssClass = "_bus"
    End Sub

    ''' <summary>
    ''' Builds the filter text for the quotation search. It always excludes the target document
    ''' itself and the preliquidation subtypes, then ANDs one condition per filled field. Plain text
    ''' has single quotes doubled for a LIKE match. Numbers go through Val, so leading digits are
    ''' kept and the rest is dropped. Dates are sent as dd/MM/yyyy with style 103. For example,
    ''' target 5, number from "10", number to "20" gives "id&lt;&gt;5 ... and [...numero] &gt;= 10
    ''' and [...numero] &lt;= 20".
    ''' </summary>
    Public Function f_str_obtenerFiltro() As String
        Dim strFiltro As String
        strFiltro = "id<>" & a_int_idRegistro
        strFiltro &= f_str_filtroPreliquidacion()
        If txt_documento_cotizacion.Text <> "" Then
            strFiltro = strFiltro & " and [documento.cotizacion] like '%" & Replace(txt_documento_cotizacion.Text, "'", "''") & "%'"
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            strFiltro = strFiltro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If
        If bus_equipo.ValorSeleccionado > 0 Then
            strFiltro = strFiltro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If
        ' The first number box is the lower bound and the _bus box the upper bound; the two date
        ' pickers below follow the same pattern.
        If txt_documento_numero.Text <> "" Then
            strFiltro = strFiltro & " and [doc_documento_cotizacion_documento_numero] >= " & Str(Val(txt_documento_numero.Text))
        End If
        If txt_documento_numero_bus.Text <> "" Then
            strFiltro = strFiltro & " and [doc_documento_cotizacion_documento_numero] <= " & Str(Val(txt_documento_numero_bus.Text))
        End If
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            strFiltro = strFiltro & " and [doc_documento_cotizacion_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If
        If fec_fecha_fh.Texto <> "" Then
            strFiltro = strFiltro & " and [doc_documento_cotizacion_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fecha_fh_bus.Texto <> "" Then
            strFiltro = strFiltro & " and [doc_documento_cotizacion_fecha_fh] <= convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        Return strFiltro
    End Function

    ''' <summary>
    ''' Reads three general "ots" settings holding subtype id lists and turns each non-empty one
    ''' into a "not in (...)" clause. The value is inserted as written, so each setting must be a
    ''' comma-separated list of ids. A clause whose text equals an earlier setting is skipped, so
    ''' repeated settings do not stack up; an empty result adds nothing to the search.
    ''' </summary>
    Private Function f_str_filtroPreliquidacion() As String
        Dim strPreliquidaciones As String
        Dim strPreliquidacionesMinimo As String
        Dim strPreliquidacionesMaximo As String
        Dim strFiltro As String
        strPreliquidaciones = Aplicacion.f_str_parametroGeneral(enu_config.ordenServicio_preliquidaciones.ToString, "ots", web.f_str_empresaActual("gen_config"))
        strPreliquidacionesMinimo = Aplicacion.f_str_parametroGeneral(enu_config.ordenServicio_preliquidacionMinimo.ToString, "ots", web.f_str_empresaActual("gen_config"))
        strPreliquidacionesMaximo = Aplicacion.f_str_parametroGeneral(enu_config.ordenServicio_preliquidacionMaximo.ToString, "ots", web.f_str_empresaActual("gen_config"))
        strFiltro = ""
        If strPreliquidaciones <> "" Then strFiltro &= " and doc_documento_cotizacion_id_subtipoDocumento not in (" & strPreliquidaciones & ")"
        If strPreliquidacionesMinimo <> "" AndAlso strPreliquidaciones <> strPreliquidacionesMinimo Then strFiltro &= " and doc_documento_cotizacion_id_subtipoDocumento not in (" & strPreliquidacionesMinimo & ")"
        ' The maximum list is skipped only when it equals both other lists. With lists "3", "3",
        ' "4" the result is "not in (3)" then "not in (4)"; with all three "3" only one clause is
        ' produced.
        If strPreliquidacionesMaximo <> "" AndAlso (strPreliquidaciones <> strPreliquidacionesMaximo Or strPreliquidacionesMinimo <> strPreliquidacionesMaximo) Then strFiltro &= " and doc_documento_cotizacion_id_subtipoDocumento not in (" & strPreliquidacionesMaximo & ")"
        Return strFiltro
    End Function

    ''' <summary>
    ''' Queries the quotations matching the current filter. The column aliases give the client and
    ''' state names the column names the grid binds to. The grid area is made visible only when rows
    ''' come back; with none, its visibility is left as it was.
    ''' </summary>
    Private Sub s_enlazarCotizaciones()
        Dim dttCotizaciones As DataTable
        dttCotizaciones = doc_documento_cotizacion.f_dttdoc_documento_cotizaciones(
            f_str_obtenerFiltro(), "", "id,doc_documento_cotizacion_prefijo,doc_documento_cotizacion_documento_numero,[documento.cotizacion],doc_documento_cotizacion_ter_tercero_cliente_tercero as ter_tercero_tercero,doc_documento_cotizacion_fecha_fh,version,doc_documento_cotizacion_doc_estadoTipoDocumento_estadoTipodocumento as doc_estadoTipoDocumento_estadoTipoDocumento",
            web.f_str_empresaActual("doc_documento.cotizacion"))
        gri_cotizaciones.s_enlazar(dttCotizaciones, False)
        If dttCotizaciones.Rows.Count > 0 Then
            tbl_grilla.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with one root node per document id. Each root's value ends in "|" so
    ''' s_crearItemsArbol knows to load that document's top-level items. The tempario permission is
    ''' stored here so later populate and copy postbacks read the same value. The click attribute
    ''' hands tree clicks to the client-side HandleCheckbox function.
    ''' </summary>
    Private Sub s_crearArbolItemDocumento(ByVal p_str_documentos As String)
        Dim dttDocumentos As DataTable
        Dim objSeguridad As Seguridad
        Dim trn As TreeNode
        dttDocumentos = doc_documento.f_dttdoc_documentos("id in (" & p_str_documentos & ")", "", "id,documento,prefijo,documento_numero", web.f_str_empresaActual("doc_documento"))
        objSeguridad = New Seguridad
        trv_documentos.Attributes("onclick") = "javascript:HandleCheckbox(event)"
        trv_documentos.Nodes.Clear()
        objSeguridad.s_setPermisos(web.f_str_rolActual)
        a_bol_editaTempario = objSeguridad.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.doc_documento, enu_permisosItemDocumento.editarValorUnitario.ToString)
        For Each dtr As DataRow In dttDocumentos.Rows
            ' Display text is prefix, dash, number and name, with no separator between number and
            ' name.
            trn = New TreeNode(dtr("prefijo") & "-" & dtr("documento_numero") & dtr("documento"), dtr("id") & "|")
            trn.SelectAction = TreeNodeSelectAction.None
            trn.PopulateOnDemand = True
            trn.Checked = True
            ' Roots start checked and expanded and are populated on demand, so their first level
            ' of items is loaded through trv_documentos_TreeNodePopulate.
            trn.Expand()
            trv_documentos.Nodes.Add(trn)
        Next
    End Sub

    Private Function f_int_superior(ByVal p_node As TreeNode, ByVal p_nodes As ArrayList) As Integer
        Dim strValue As String
        Dim intSplitLength As Integer
        intSplitLength = p_node.ValuePath.Split("/").Length - 1
        Do While intSplitLength >= 0
            strValue = p_node.ValuePath.Split("/")(intSplitLength)
            For Each poo As String In p_nodes
                If poo.Split("@")(0) = strValue Then
                    Return poo.Split("@")(1)
                End If
            Next
            intSplitLength -= 1
        Loop
        Return -1
    End Function

    ''' <summary>
    ''' Returns a_int_idItem only when it is positive and names an item without a catalog; a catalog
    ''' item or an unset id gives 0.
    ''' </summary>
    Private Function f_int_itemSuperior() As Integer
        Dim objTempario As doc_itemDocumento
        Dim intIdItemSuperior As Integer
        intIdItemSuperior = 0
        If a_int_idItem > 0 Then
            objTempario = New doc_itemDocumento(a_int_idItem, web.f_int_usuarioActual)
            If objTempario.a_int_id_catalogo = 0 Then intIdItemSuperior = a_int_idItem
        End If
        Return intIdItemSuperior
    End Function

    ''' <summary>
    ''' Fills one tree level. Under a document node ("|") it loads the document's top-level items
    ''' and marks those linked to a tempario. Under an item node it strips a trailing "*" and loads
    ''' that item's direct children. A value that does not parse as an integer leaves the node
    ''' without children. Every new node is checked, expanded and populated on demand, so the tree
    ''' opens fully checked.
    ''' </summary>
    Private Sub s_crearItemsArbol(ByVal p_node As TreeNode)
        Dim dttItems As DataTable
        Dim strFiltro As String
        Dim trn As TreeNode
        Dim intIdNodo As Integer
        If p_node.Value.Contains("|") Then
            If Not Integer.TryParse(p_node.Value.Split("|")(0), intIdNodo) Then Exit Sub
            strFiltro = "id_Documento=" & intIdNodo & " and id_itemDocumento_superior=0"
            dttItems = doc_itemDocumento.f_dttdoc_itemDocumentos(strFiltro, "",
                                                                "id,itemDocumento",
                                                                web.f_str_empresaActual("doc_itemdocumento"))
            dttItems = f_dtt_establecerCategoriaComoTempario(dttItems)
        Else
            If Not Integer.TryParse(CStr(IIf(p_node.Value.Contains("*"), p_node.Value.Substring(0, p_node.Value.Length - 1), p_node.Value)), intIdNodo) Then Exit Sub
            dttItems = doc_itemDocumento.f_dttdoc_itemDocumentos("id_itemDocumento_superior=" & intIdNodo, "",
                                                                 "id,itemDocumento",
                                                                 web.f_str_empresaActual("doc_itemdocumento"))
        End If
        ' With the permission, every node gets a check box. The "*" marker can only be added at
        ' the top level, because only the document-level table has the esTempario column.
        If a_bol_editaTempario Then
            For Each dtr As DataRow In dttItems.Rows
                If dttItems.Columns.Contains("esTempario") AndAlso CBool(dtr("esTempario")) = True Then
                    trn = New TreeNode(dtr("itemDocumento"), dtr("id") & "*")
                    trn.ShowCheckBox = True
                Else
                    trn = New TreeNode(dtr("itemDocumento"), dtr("id"))
                    trn.ShowCheckBox = True
                End If
                trn.SelectAction = TreeNodeSelectAction.Expand
                trn.PopulateOnDemand = True
                trn.Checked = True
                trn.Expand()
                p_node.ChildNodes.Add(trn)
            Next
        Else
            ' Inside this branch the permission test always holds, so the choice rests only on
            ' whether the parent is a document node.
            For Each dtr As DataRow In dttItems.Rows
                If a_bol_editaTempario = False And p_node.Value.Contains("|") Then
                    If CBool(dtr("esTempario")) = True Then
                        trn = New TreeNode(dtr("itemDocumento"), dtr("id") & "*")
                        trn.ShowCheckBox = True
                    Else
                        trn = New TreeNode(dtr("itemDocumento"), dtr("id"))
                        trn.ShowCheckBox = True
                    End If
                Else
                    trn = New TreeNode(dtr("itemDocumento"), dtr("id"))
                    ' Below a tempario the check box is hidden, so the user cannot leave out part
                    ' of a tempario's content; it is copied as a whole.
                    trn.ShowCheckBox = Not f_bol_hijoDeTempario(p_node)
                End If
                trn.SelectAction = TreeNodeSelectAction.Expand
                trn.PopulateOnDemand = True
                trn.Checked = True
                trn.Expand()
                p_node.ChildNodes.Add(trn)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Climbs from the node itself toward the root and reports whether any node on that path
    ''' carries the tempario "*" marker.
    ''' </summary>
    Private Function f_bol_hijoDeTempario(ByRef p_node As TreeNode) As Boolean
        Dim trn As TreeNode
        trn = p_node
        Do While Not trn.Value.Contains("*") And Not trn.Parent Is Nothing
            trn = trn.Parent
        Loop
        Return trn.Value.Contains("*")
    End Function

    ''' <summary>
    ''' Adds a Boolean esTempario column (default False) and sets it for each item that has a
    ''' tempario link in the source document. The table must not already have the column, since
    ''' Columns.Add would then throw. Each row triggers a fresh load of the link table, because
    ''' Nothing is passed as the view.
    ''' </summary>
    Private Function f_dtt_establecerCategoriaComoTempario(ByVal p_dtt As DataTable) As DataTable
        Dim dtc As DataColumn
        dtc = New DataColumn("esTempario")
        dtc.DataType = GetType(Boolean)
        dtc.DefaultValue = False
        p_dtt.Columns.Add(dtc)
        For Each dtr As DataRow In p_dtt.Rows
            dtr("esTempario") = f_int_esTempario(Nothing, a_int_idDocumento, dtr("id")) > 0
        Next
        Return p_dtt
    End Function

    ''' <summary>
    ''' Returns the tempario id linked to an item in the given document, or 0 when there is none.
    ''' When no view is passed, the document's link table is loaded. The passed view's RowFilter is
    ''' overwritten, so a caller sharing the view sees it filtered to the last item asked for. For
    ''' example, a link of item 40 to tempario 9 makes item 40 return 9.
    ''' </summary>
    Private Function f_int_esTempario(ByVal p_dtv As DataView, ByVal p_int_idDocumento As Integer, ByVal p_int_idItem As Integer) As Integer
        If p_dtv Is Nothing Then p_dtv = New DataView(doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("id_documento=" & p_int_idDocumento, "", "id_itemDocumento,[id_catalogo.tempario] as id_tempario", web.f_str_empresaActual("doc_itemDocumento")))
        p_dtv.RowFilter = "id_itemDocumento=" & p_int_idItem
        If p_dtv.ToTable.Rows.Count > 0 Then
            Return p_dtv.ToTable.Rows(0)("id_tempario")
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Copy path without recalculation. For each checked top-level node under the single root, the
    ''' source item is loaded, re-pointed at the target document as a new top-level row (id 0,
    ''' parent 0, origin kept in a_int_id_itemDocumento) and saved, and then its children are copied
    ''' under it. Unchecked top-level nodes are skipped with their whole subtree.
    ''' </summary>
    Private Sub s_agregarItemsRecursivamente()
        Dim objItemDocumento As doc_itemDocumento = Nothing
        Dim strEid As String
        Dim strUid As String
        Dim intIdUsuario As Integer
        Dim dttItems As DataTable
        Dim dtv As DataView
        strEid = web.f_str_empresaActual("doc_itemdocumento")
        strUid = web.f_str_licencia(True)
        intIdUsuario = web.f_int_usuarioActual
        dttItems = doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("id_documento=" & a_int_idDocumento, "", "id_itemDocumento,[id_catalogo.tempario] as id_tempario", web.f_str_empresaActual("doc_itemDocumento"))
        dtv = New DataView(dttItems)
        ' No tree means nothing to copy, and the detail is not recomputed either.
        If trv_documentos.Nodes.Count = 0 Then Exit Sub
        Dim nodTemp As TreeNode
        nodTemp = trv_documentos.Nodes(0)
        For Each trn As TreeNode In nodTemp.ChildNodes
            If trn.Checked Then
                If trn.Value.Contains("*") Then
                    objItemDocumento = New doc_itemDocumento(trn.Value.Substring(0, trn.Value.Length - 1), intIdUsuario)
                    f_int_esTempario(dtv, a_int_idDocumento, objItemDocumento.a_int_id)
                Else
                    objItemDocumento = New doc_itemDocumento(trn.Value, intIdUsuario)
                End If
                Dim objTempario As cat_catalogo_tempario
                objTempario = New cat_catalogo_tempario(-1)
                With objItemDocumento
                    .a_int_id_documento = a_int_idRegistro
                    .a_int_id_itemDocumento = .a_int_id
                    .a_int_id_itemDocumento_superior = 0
                    .a_int_id = 0
                    s_limpiarEjecutado(objItemDocumento)
                    ' Copying values inserts the item with the source figures intact. Otherwise
                    ' planned unit value, cost and discounts are zeroed and the item goes through
                    ' the document save routine.
                    If chb_copiarValores.Checked Then
                        .f_strInsertar(strUid, strEid, Nothing)
                    Else
                        .a_dbl_valorUnitarioPlaneado = 0
                        .a_dbl_costoPlaneado = 0
                        s_limpiarDescuentos(objItemDocumento)
                        Documento.f_str_guardarItemDocumento(objItemDocumento, True, strUid, strEid, intIdUsuario, False, 0, "")
                    End If
                End With
                ' The item's a_int_id was zeroed before saving and is then passed as the parent
                ' id, so the children attach to whatever id the insert or save leaves in it.
                s_agregarItemsHijosRecursivamente(trn, objItemDocumento.a_int_id, False, 0, 0, 0, strUid, strEid, intIdUsuario)
            End If
        Next
        ' Recomputes the target document's detail once, after all items are in; its result decides
        ' in the click handler whether the pop-up closes.
        lbl_mensaje.Text = Documento.f_str_guardarDetalleDocumento(Nothing, a_int_idRegistro, web.f_str_licencia(True), web.f_str_empresaActual("doc_documento.cotizacion"), web.f_int_usuarioActual, enu_tipoDocumento.doc_documento)
    End Sub

    ''' <summary>
    ''' Copies each child of a tree node under the given new parent id, recursing to full depth.
    ''' When p_bol_hijoTempario is set, every child is copied whether or not it is checked, and
    ''' catalog items get a unit value derived from the tempario totals. Otherwise only checked
    ''' children are copied, with planned values zeroed unless values are copied, and a child left
    ''' unchecked drops its whole subtree.
    ''' </summary>
    Private Sub s_agregarItemsHijosRecursivamente(ByVal p_node As TreeNode, ByVal p_int_idItemAgregado As Integer,
                                               ByVal p_bol_hijoTempario As Boolean, ByVal p_int_idTempario As Integer,
                                               ByVal p_dbl_precioVentaTotales As Double, ByVal p_dbl_precioVentaTemparios As Double,
                                               ByVal p_uid As String, ByVal p_eid As String, ByVal p_int_idUsuario As Integer)
        Dim objItemDocumento As doc_itemDocumento
        For Each trn As TreeNode In p_node.ChildNodes
            If p_bol_hijoTempario Then
                objItemDocumento = New doc_itemDocumento(trn.Value, p_int_idUsuario)
                With objItemDocumento
                    .a_int_id_documento = a_int_idRegistro
                    .a_int_id_itemDocumento = .a_int_id
                    .a_int_id_itemDocumento_superior = p_int_idItemAgregado
                    .a_int_id = 0
                    s_limpiarEjecutado(objItemDocumento)
                    If chb_copiarValores.Checked Then
                        .f_strInsertar(p_uid, p_eid, Nothing)
                    Else
                        If .a_int_id_catalogo = 0 Then
                            .a_dbl_valorUnitarioPlaneado = 0
                            .a_dbl_costoPlaneado = 0
                            s_limpiarDescuentos(objItemDocumento)
                        Else
                            Dim objCatalogo As cat_catalogo
                            objCatalogo = New cat_catalogo(objItemDocumento.a_int_id_catalogo, web.f_int_usuarioActual)
                            Dim dttDetalles As DataTable
                            ' Finds the tempario detail row for this catalog. Rows(0) throws when
                            ' the catalog is not part of tempario p_int_idTempario, so such a row
                            ' is required.
                            dttDetalles = cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario]=" & p_int_idTempario & " and id_catalogo=" & objCatalogo.a_int_id, "", "id", p_eid)
                            Dim objDetalleTempario As cat_detalleTempario
                            objDetalleTempario = New cat_detalleTempario(dttDetalles.Rows(0).Item("id"), web.f_int_usuarioActual)
                            ' Share of the tempario price: price of temparios times (catalog price
                            ' times quantity) over the total price, then divided back to a unit
                            ' value. For example 300 × (50 × 2) / 600 = 50, and 50 / 2 = 25 per
                            ' unit. A zero total gives 0 rather than a division by zero.
                            If p_int_idTempario > 0 And Catalogo.f_bln_incluidoEnFacturaTodo(objCatalogo) Then
                                Dim objTipoCatalogo As cat_tipoCatalogo
                                objTipoCatalogo = New cat_tipoCatalogo(objCatalogo.a_int_id_tipoCatalogo, -1)
                                Dim dblCantidad As Double
                                dblCantidad = 1
                                If p_dbl_precioVentaTotales = 0 Then
                                    .a_dbl_valorUnitarioPlaneado = 0
                                Else
                                    ' The quantity stays 1 unless the general setting is something
                                    ' other than "0". When it is, the tropicalized quantity is
                                    ' used for catalog types that do not affect inventory,
                                    ' provided it is non-zero; otherwise the standard quantity is
                                    ' used.
                                    If Aplicacion.f_str_parametroGeneral(enu_config.doc_facturaTempario_usarCantidadCatalogoTempario.ToString, "ots", web.f_str_empresaActual("gen_config")) <> "0" Then
                                        If objTipoCatalogo.a_bol_afectaInventario = False AndAlso objDetalleTempario.a_dbl_cantidadTropicalizada <> 0 Then
                                            dblCantidad = objDetalleTempario.a_dbl_cantidadTropicalizada
                                        Else
                                            dblCantidad = objDetalleTempario.a_dbl_cantidadEstandar
                                        End If
                                    End If
                                    .a_dbl_valorUnitarioPlaneado = p_dbl_precioVentaTemparios * (objCatalogo.a_dbl_precioVenta * dblCantidad) / p_dbl_precioVentaTotales
                                End If
                                ' A planned quantity of 0 forces the unit value to 0 instead of
                                ' dividing the share.
                                If .a_dbl_cantidadPlaneado <> 0 Then
                                    .a_dbl_valorUnitarioPlaneado = .a_dbl_valorUnitarioPlaneado / dblCantidad
                                Else
                                    .a_dbl_valorUnitarioPlaneado = 0
                                End If
                                s_limpiarDescuentos(objItemDocumento)
                            Else
                                .a_dbl_valorUnitarioPlaneado = 0
                                .a_dbl_costoPlaneado = 0
                                s_limpiarDescuentos(objItemDocumento)
                            End If
                        End If
                        Documento.f_str_guardarItemDocumento(objItemDocumento, True, p_uid, p_eid, p_int_idUsuario, False, 0, "")
                    End If
                    s_agregarItemsHijosRecursivamente(trn, objItemDocumento.a_int_id, p_bol_hijoTempario, p_int_idTempario, p_dbl_precioVentaTotales, p_dbl_precioVentaTemparios, p_uid, p_eid, p_int_idUsuario)
                End With
            ElseIf trn.Checked Then
                objItemDocumento = New doc_itemDocumento(trn.Value, p_int_idUsuario)
                With objItemDocumento
                    .a_int_id_documento = a_int_idRegistro
                    .a_int_id_itemDocumento = .a_int_id
                    .a_int_id_itemDocumento_superior = p_int_idItemAgregado
                    .a_int_id = 0
                    s_limpiarEjecutado(objItemDocumento)
                    If chb_copiarValores.Checked Then
                        .f_strInsertar(p_uid, p_eid, Nothing)
                    Else
                        .a_dbl_valorUnitarioPlaneado = 0
                        .a_dbl_costoPlaneado = 0
                        s_limpiarDescuentos(objItemDocumento)
                        Documento.f_str_guardarItemDocumento(objItemDocumento, True, p_uid, p_eid, p_int_idUsuario, False, 0, "")
                    End If
                    ' Tempario totals are reset to 0 for descendants of an ordinary checked item.
                    s_agregarItemsHijosRecursivamente(trn, objItemDocumento.a_int_id, p_bol_hijoTempario, 0, 0, 0, p_uid, p_eid, p_int_idUsuario)
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Restricts the branch lookup to the chosen client, or clears that restriction when no client
    ''' is chosen, then rebinds it.
    ''' </summary>
    Protected Sub bus_tercero_cliente_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_sucursal.a_str_filtroTemporal = ""
        End If
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' Restricts the equipment lookup to the chosen branch, or clears it, then rebinds it,
    ''' completing the client, branch, equipment chain.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar
        If bus_sucursal.ValorSeleccionado > 0 Then
            bus_equipo.a_str_filtroTemporal = "id_sucursal=" & bus_sucursal.ValorSeleccionado
        Else
            bus_equipo.a_str_filtroTemporal = ""
        End If
        bus_equipo.s_enlazar()
    End Sub

    ''' <summary>
    ''' Checks every root node and, beneath it, every tempario subtree, leaving the user's choices
    ''' on ordinary items untouched.
    ''' </summary>
    Private Sub s_checkTodoElArbol()
        For Each trn As TreeNode In trv_documentos.Nodes
            trn.Checked = True
            s_checkHijos(trn, False)
        Next
    End Sub

    ''' <summary>
    ''' At an ordinary level only "*" children are checked and descended into, and from there
    ''' everything below is checked. A tempario nested under an ordinary item is therefore not
    ''' reached: with root → A → B*, only the root is forced.
    ''' </summary>
    Private Sub s_checkHijos(ByRef p_trn As TreeNode, ByVal p_bol_hijoTemp As Boolean)
        If p_bol_hijoTemp Then
            For Each trn As TreeNode In p_trn.ChildNodes
                trn.Checked = True
                s_checkHijos(trn, p_bol_hijoTemp)
            Next
        Else
            For Each trn As TreeNode In p_trn.ChildNodes
                If trn.Value.Contains("*") = False Then Continue For
                trn.Checked = True
                s_checkHijos(trn, True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Zeroes every executed figure, so a copied item starts with nothing executed whatever the
    ''' source had recorded.
    ''' </summary>
    Private Sub s_limpiarEjecutado(ByRef p_obj_item As doc_itemDocumento)
        With p_obj_item
            .a_dbl_cantidadEjecutado = 0
            .a_dbl_costoEjecutado = 0
            .a_dbl_dtoEjecutado = 0
            .a_dbl_ivaEjecutado = 0
            .a_dbl_subtotalEjecutado = 0
            .a_dbl_totalEjecutado = 0
            .a_dbl_valorUnitarioEjecutado = 0
        End With
    End Sub

    ''' <summary>
    ''' Zeroes planned and executed discount amounts and the discount percentage.
    ''' </summary>
    Private Sub s_limpiarDescuentos(ByRef p_obj_item As doc_itemDocumento)
        With p_obj_item
            .a_dbl_dtoPlaneado = 0
            .a_dbl_dtoEjecutado = 0
            .a_dbl_porcdto = 0
        End With
    End Sub

    ''' <summary>
    ''' Recalculation path. Ordinary top-level items are copied with their subtree as in
    ''' s_agregarItemsRecursivamente. A top-level tempario item is copied alone, linked to its
    ''' tempario in the target, and its content is regenerated from the catalog by
    ''' f_str_agregarItemsTempario instead of being copied from the source.
    ''' </summary>
    Private Sub s_crearItemsDesdeDetalle()
        Dim objItemDocumento As doc_itemDocumento = Nothing
        Dim strEid As String
        Dim strUid As String
        Dim intIdUsuario As Integer
        Dim dttItems As DataTable
        Dim dtv As DataView
        Dim objDocumento As Documento
        Dim intIdItemDocTempario As Integer
        strEid = web.f_str_empresaActual("doc_itemdocumento")
        strUid = web.f_str_licencia(True)
        intIdUsuario = web.f_int_usuarioActual
        dttItems = doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("id_documento=" & a_int_idDocumento, "", "id_itemDocumento,[id_catalogo.tempario] as id_tempario", web.f_str_empresaActual("doc_itemDocumento"))
        dtv = New DataView(dttItems)
        objDocumento = New Documento
        If trv_documentos.Nodes.Count = 0 Then Exit Sub
        Dim nodTemp As TreeNode
        nodTemp = trv_documentos.Nodes(0)
        For Each trn As TreeNode In nodTemp.ChildNodes
            If trn.Checked Then
                Dim intIdTempario As Integer
                intIdTempario = 0
                If trn.Value.Contains("*") Then
                    objItemDocumento = New doc_itemDocumento(trn.Value.Substring(0, trn.Value.Length - 1), intIdUsuario)
                    intIdTempario = f_int_esTempario(dtv, a_int_idDocumento, objItemDocumento.a_int_id)
                    intIdItemDocTempario = objItemDocumento.a_int_id
                Else
                    objItemDocumento = New doc_itemDocumento(trn.Value, intIdUsuario)
                End If
                Dim objTempario As cat_catalogo_tempario
                objTempario = New cat_catalogo_tempario(-1)
                With objItemDocumento
                    .a_int_id_documento = a_int_idRegistro
                    .a_int_id_itemDocumento = .a_int_id
                    .a_int_id_itemDocumento_superior = 0
                    .a_int_id = 0
                    s_limpiarEjecutado(objItemDocumento)
                    If chb_copiarValores.Checked Then
                        .f_strInsertar(strUid, strEid, Nothing)
                    Else
                        If intIdTempario > 0 Then
                            objTempario = New cat_catalogo_tempario(intIdTempario, web.f_int_usuarioActual)
                            If objTempario.a_bol_facturaTodo And chb_copiarValores.Checked = False Then
                                .a_dbl_valorUnitarioPlaneado = objTempario.a_dbl_precioVenta
                            End If
                        Else
                            .a_dbl_valorUnitarioPlaneado = 0
                        End If
                        .a_dbl_costoPlaneado = 0
                        s_limpiarDescuentos(objItemDocumento)
                        Documento.f_str_guardarItemDocumento(objItemDocumento, True, strUid, strEid, intIdUsuario, False, 0, "")
                    End If
                End With
                ' Only an item with a tempario link gets the new link row and the catalog-based
                ' content; an item marked "*" whose link lookup returns 0 falls through to the
                ' plain subtree copy.
                If intIdTempario > 0 Then
                    Dim objRelacion As doc_documento_catalogo_tempario
                    objRelacion = New doc_documento_catalogo_tempario(intIdUsuario)
                    With objRelacion
                        .a_int_id_documento = a_int_idRegistro
                        .a_int_id_itemDocumento = objItemDocumento.a_int_id
                        .a_int_id_catalogo_tempario = intIdTempario
                        .f_strInsertar(strUid, strEid, Nothing)
                    End With
                    Dim dblSumatoria As Double
                    Dim dblPrecioTempario As Double
                    dblSumatoria = 0
                    dblPrecioTempario = 0
                    If chb_copiarValores.Checked Then
                        objTempario = New cat_catalogo_tempario(intIdTempario, web.f_int_usuarioActual)
                        dblSumatoria = Documento.f_dbl_sumatoriaItemsFacturaTodo(intIdItemDocTempario, strEid, intIdUsuario)
                        dblPrecioTempario = Catalogo.dbl_sumatoriaTempario(objTempario, web.f_str_empresaActual("cat_catalogo"))
                        objDocumento.f_str_agregarItemsTempario(intIdTempario, a_int_idRegistro, objItemDocumento.a_int_id, enu_tipoDocumento.doc_documento, dblPrecioTempario, dblSumatoria, strUid, strEid, intIdUsuario)
                    Else
                        If objTempario.a_bol_facturaTodo Then
                            dblSumatoria = objTempario.a_dbl_precioVenta
                            dblPrecioTempario = Catalogo.dbl_sumatoriaTempario(objTempario, web.f_str_empresaActual("cat_catalogo"))
                        End If
                        objDocumento.f_str_agregarItemsTempario(intIdTempario, a_int_idRegistro, objItemDocumento.a_int_id, enu_tipoDocumento.doc_documento, dblPrecioTempario, dblSumatoria, strUid, strEid, intIdUsuario)
                    End If
                Else
                    s_agregarItemsHijosRecursivamente(trn, objItemDocumento.a_int_id, False, 0, 0, 0, strUid, strEid, intIdUsuario)
                End If
            End If
        Next
        ' Detail is recomputed once after every selected item is added; an empty result lets the
        ' click handler raise OnAceptar.
        lbl_mensaje.Text = Documento.f_str_guardarDetalleDocumento(Nothing, a_int_idRegistro, web.f_str_licencia(True), web.f_str_empresaActual("doc_documento.cotizacion"), web.f_int_usuarioActual, enu_tipoDocumento.doc_documento)
    End Sub
End Class
End Namespace
