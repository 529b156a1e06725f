' A pop-up user control that applies one set of edits to several items of a document at once.
' s_establecerParametro splits a pipe-delimited parameter into ViewState-backed properties, which
' later postbacks read back, and then inicializarControles sets up the form. On accept,
' bti_aceptar_Click builds one update row per selected item and saves them in a single call. While
' doing so it walks up each item's parent chain to decide whether the typed discount may replace
' the stored one. It then calls aplicarCambiosTodosLosItems to save warehouse, cost centre,
' incoterm, costing and parent choices item by item and re-total the document. imbEliminar
' detaches the selected items from their parents, and both buttons raise OnAceptar with
' "aplicarTodosItems" only when no message was produced.
Imports System.Data
Imports samm_logica
Imports samm_logica.Documento
Imports samm_logica.Epplus
Imports samm_logica.Catalogo
Imports capadatos
Imports capadatos.samm_datos
Imports website.Resources
Imports samm_logica.Aplicacion
Imports website.samm_web
Imports samm_logica.samm_utils
Imports website.Resources.res_etiquetas_doc
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_doc_pop_aplicarvariositems
    Inherits Componente

    ''' <summary>
    ''' Each state property lives in ViewState because the control is rebuilt on every request, and
    ''' the click handlers read the values that s_establecerParametro stored on an earlier request.
    ''' A key that was never set yields Nothing, which converts to 0 or False.
    ''' </summary>
    Private Property m_int_idDocumento() As Integer
        Get
            Return ViewState("m_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idDocumento") = value
        End Set
    End Property
    Private Property m_str_idsSeleccionados() As String
        Get
            ' Holds the normalized comma-separated id list, for example "12,15". The list is
            ' concatenated into filter strings in inicializarControles and split again by each
            ' click handler.
            Return ViewState("m_str_idsSeleccionados")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_idsSeleccionados") = value
        End Set
    End Property

    Private Property m_enu_tipoDocumento() As enu_tipoDocumento
        Get
            Return ViewState("m_enu_tipoDocumento")
        End Get
        Set(ByVal value As enu_tipoDocumento)
            ViewState("m_enu_tipoDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored under the key "a_bol_editarDetalleTempario", not under the property's
    ''' own name. When it is False, catalog items are blocked from taking the typed discount in
    ''' bti_aceptar_Click.
    ''' </summary>
    Private Property m_bol_editarDetalleTempario As Boolean
        Get
            Return ViewState("a_bol_editarDetalleTempario")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_editarDetalleTempario") = value
        End Set
    End Property


    ''' <summary>
    ''' The expected format is "ids|idDocumento|tipoDocumento|flag". For example, "12,15|40|3|False"
    ''' gives the ids "12,15", document 40, document type 3 and flag False. Fewer than four segments
    ''' throws an index error, and each segment is converted implicitly to its property's type.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        'El parámetro p_str contiene los ids de los elementos a los cuales se les aplicará la opción escogida en el pop up
        MyBase.s_establecerParametro(p_str)
        m_str_idsSeleccionados = f_str_normalizarIds(p_str.Split("|")(0))
        m_int_idDocumento = p_str.Split("|")(1)
        m_enu_tipoDocumento = p_str.Split("|")(2)
        m_bol_editarDetalleTempario = p_str.Split("|")(3)

        ' The confirm dialog returns false on cancel, which stops the postback, so
        ' imbEliminar_Click runs only after the user confirms.
        imbEliminar.OnClientClick = "javascript:if(confirm('" & samm_logica.Aplicacion.f_str_textoRecurso("res_mensajes", "confirmarSeleccion") & "')){}else{return false;}"

        ' Runs after all four properties are set, because it filters and loads data by the ids,
        ' the document and the document type.
        inicializarControles()
    End Sub

    ''' <summary>
    ''' Drops every entry that does not parse as an integer under the invariant culture and
    ''' re-formats the rest. For example, " 12, abc,15 ,-3" becomes "12,15,-3". Whitespace and a
    ''' sign are allowed, duplicates are kept, and an empty input returns "".
    ''' </summary>
    Private Shared Function f_str_normalizarIds(ByVal p_str_ids As String) As String
        Dim lst_ids As New Global.System.Collections.Generic.List(Of String)
        For Each str_id As String In p_str_ids.Split(","c)
            Dim int_id As Integer
            If Integer.TryParse(str_id.Trim(), Global.System.Globalization.NumberStyles.Integer, Global.System.Globalization.CultureInfo.InvariantCulture, int_id) Then
                lst_ids.Add(int_id.ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", lst_ids)
    End Function

    Private Sub inicializarControles()

        ' Loads only the detail text of the selected items; it is used at the end of this method
        ' to prefill txt_detalle.
        Dim dtt As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id in(" & m_str_idsSeleccionados & ")", "", "detalle", web.f_str_empresaActual)

        lbl_detalle.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_detalle")

        ' Collects the user's active warehouses into a list for the lookup filter. If several rows
        ' are marked sugerir, the last one read becomes the default.
        Dim dttBodegas As DataTable = samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & web.f_int_usuarioActual(), "", "id_bodega,sugerir", web.f_str_empresaActual)
        Dim int_idBodegaPorDefecto As Integer = 0
        Dim str_bodegas As String = ""

        For Each drw As DataRow In dttBodegas.Rows
            str_bodegas &= drw("id_bodega") & ","

            If drw("sugerir") Then
                int_idBodegaPorDefecto = drw("id_bodega")
            End If
        Next

        If str_bodegas <> "" Then
            ' Removes the trailing comma, so "3,7," becomes "3,7".
            str_bodegas = str_bodegas.Remove(str_bodegas.LastIndexOf(","), 1)
        End If

        ' Key presses are checked by the client function pulsaNumero, which is given the current
        ' culture's currency decimal separator.
        txt_descuento.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');return false;"
        txt_descuento.CssClass = "txt_entero"
        lbl_decuento.CssClass = "lbl"
        ' Decides whether the accept button is enabled for this document.
        s_validarPermisos()

        Dim obj_seguridad As Seguridad = New Seguridad
        ' This record's a_bol_mostrar flags decide below which of the warehouse, cost centre and
        ' incoterm selectors are shown and bound.
        Dim dcc_tipoDoc As New samm_datos.doc_tipoDocumento(m_enu_tipoDocumento, web.f_int_usuarioActual)
        obj_seguridad.s_setPermisos(web.f_str_rolActual)

        lblItemDesdeSeEdita.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "editarTodosLosItems")

        'Ocultar las listas de precio
        lbl_listaPrecio.Visible = False
        ' The price list selector stays hidden in every case.
        bus_listaPrecio.Visible = False

        'Ocultar las bodegas según configuración
        If dcc_tipoDoc.a_bol_mostrarBodega = True Then
            bus_bodega.Visible = True
            lbl_bodega.Visible = True
            If str_bodegas <> "" Then
                ' Limits the warehouse lookup to the user's own warehouses; when the user has
                ' none, no filter is set.
                bus_bodega.a_str_filtros = " id in(" & str_bodegas & ")"
            End If
            If int_idBodegaPorDefecto > 0 Then
                ' The default is selected before s_enlazar binds the lookup.
                bus_bodega.ValorSeleccionado = int_idBodegaPorDefecto
            End If
            bus_bodega.s_enlazar()
            lbl_bodega.Text = res_metadata.gen_bodega_bodega
        Else
            lbl_bodega.Visible = False
            bus_bodega.Visible = False
        End If

        'Ocultar los centros de costo según configuración 
        If dcc_tipoDoc.a_bol_mostrarCentroCosto = True Then
            lbl_centroCosto.Visible = True
            bus_centrocosto.Visible = True
            bus_centrocosto.s_enlazar()
            lbl_centroCosto.Text = res_metadata.doc_centrocosto_centrocosto
        Else
            lbl_centroCosto.Visible = False
            bus_centrocosto.Visible = False
        End If

        'Ocultar los incoterms según configuración
        If dcc_tipoDoc.a_bol_mostrarIncoterm = True Then
            lbl_incoterm.Visible = True
            bus_incoterm.Visible = True
            bus_incoterm.s_enlazar()
            lbl_incoterm.Text = res_metadata.doc_incoterm_incoterm
        Else
            lbl_incoterm.Visible = False
            bus_incoterm.Visible = False
        End If

        lbl_costear.Text = res_metadata.doc_itemdocumento_costear

        ' The parent lookup offers only items of the same document, minus the selected ones, so an
        ' item cannot become its own parent. For example, document 40 with ids "12,15" gives
        ' "id_documento=40 and id  not in (12,15 )".
        bus_itemdocumento.a_str_filtroTemporal = "id_documento=" & m_int_idDocumento & IIf(m_str_idsSeleccionados <> "", " and id  not in (" & m_str_idsSeleccionados & " )", "")
        bus_itemdocumento.s_enlazar()


        If dtt.Rows.Count > 0 Then
            ' Single quotes are doubled so the detail text fits inside the RowFilter literal. The
            ' filter keeps the rows whose detail equals that of the first row.
            dtt.DefaultView.RowFilter = "detalle='" & CStr(dtt.Rows(0).Item("detalle")).Replace("'", "''") & "'"
            ' Equal counts mean every selected row has the same detail. For example, two rows with
            ' "A" and one with "B" give 2 against 3, and nothing is prefilled.
            If dtt.Rows.Count = dtt.DefaultView.ToTable().Rows.Count Then
                'Si todos los rows tienen el mismo detalle
                If txt_detalle.Texto = "" Then
                    'Y el elemento en el que se piso el boton Editar todos, no tiene detalle
                    txt_detalle.Texto = dtt.Rows(0).Item("detalle")
                End If
            End If
        End If

        ' Gives the detail editor the document id and tells it that it is shown inside a pop-up.
        txt_detalle.a_int_idDocumento = m_int_idDocumento
        txt_detalle.ContenidoEnPOP = True
    End Sub

    ''' <summary>
    ''' Loads the document and checks two things: the role's "editarLinea" permission for this
    ''' document type, and whether the document logic allows editing.
    ''' </summary>
    Private Sub s_validarPermisos()
        Dim obj_seguridad As Seguridad = New Seguridad
        obj_seguridad.s_setPermisos(web.f_str_rolActual)

        Dim dcc_documento As New samm_datos.doc_documento(m_int_idDocumento)

        Dim bol_puedeCrear As Boolean = obj_seguridad.f_bol_tienePermisoItemDocumento(dcc_documento.a_int_id_tipodocumento, "editarLinea")
        Dim bol_mantieneCamposEspecializados As Boolean = samm_logica.Documento.f_bln_puedeEditar(dcc_documento)

        ' The accept button is enabled only when both checks pass.
        bti_aceptar.Enabled = bol_puedeCrear And bol_mantieneCamposEspecializados

    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        'Editar item(s) de documento.  
        Dim dtt_tablaParaActualizarItems As DataTable = samm_logica.Documento.f_dtt_tablaParaActualizarItems() 'La tabla trae todas las columnas disponibles para actualizar
        dtt_tablaParaActualizarItems.Columns.Add("p_bol_editadetalle")
        ' The column is added only when the logic's table lacks it, since adding an existing
        ' column name throws.
        If Not dtt_tablaParaActualizarItems.Columns.Contains("detalle") Then
            dtt_tablaParaActualizarItems.Columns.Add("detalle")
        End If
        Dim filaEditada As DataRow

        Dim dcc_itemDocumento As samm_datos.doc_itemDocumento = Nothing
        Dim dcc_itemDocumentoHijo As samm_datos.doc_itemDocumento
        Dim dcc_documento As doc_documento
        If m_str_idsSeleccionados <> "" Then
            For Each int_id As String In m_str_idsSeleccionados.Split(",")
                dcc_itemDocumento = New doc_itemDocumento(int_id, web.f_int_usuarioActual)

                ' Loads the record whose id is this item's a_int_id_itemDocumento_superior; only
                ' its planned unit value is used, as cantidadPadre.
                dcc_itemDocumentoHijo = New samm_datos.doc_itemDocumento(dcc_itemDocumento.a_int_id_itemDocumento_superior, web.f_int_usuarioActual)

                filaEditada = dtt_tablaParaActualizarItems.NewRow()
                filaEditada("id") = dcc_itemDocumento.a_int_id
                ' Every row sent from this pop-up is marked urgente.
                filaEditada("urgente") = True
                filaEditada("id_sup") = dcc_itemDocumento.a_int_id_itemDocumento_superior

                filaEditada("item") = dcc_itemDocumento.a_str_itemDocumento
                filaEditada("precio") = dcc_itemDocumento.a_dbl_valorUnitarioPlaneado
                filaEditada("porciva") = dcc_itemDocumento.a_dbl_porciva
                filaEditada("cantAuxiliar") = dcc_itemDocumento.a_dbl_cantAuxiliar

                Dim bol_editarDescuento As Boolean = False
                ' A catalog item blocks the typed discount unless the tempario-detail flag is set.
                If Not m_bol_editarDetalleTempario AndAlso dcc_itemDocumento.a_int_id_catalogo <> 0 Then
                    bol_editarDescuento = True
                End If


                ' idHijo starts at the item itself and may move up to its superior items while the
                ' loop below searches for a tempario.
                Dim idHijo As String = dcc_itemDocumento.a_int_id
                Dim esHijo As Boolean = True
                Dim esPadreFactura As Boolean = False
                Dim tipocatalogodiferente As String = ""
                ' Takes the item's itemDocumento text. It is later matched against tipoCatalogo
                ' names to find a catalog type id.
                For Each drt_rowitem As DataRow In samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(" active = 1 and id = " & dcc_itemDocumento.a_int_id & "", "", " itemDocumento ", web.f_str_empresaActual).Rows
                    tipocatalogodiferente = drt_rowitem.Item("itemDocumento")
                Next
                ' Each pass examines idHijo. A pass either settles esPadreFactura and leaves
                ' esHijo True, or moves idHijo to its superior and sets esHijo False, which forces
                ' another pass.
                Do
                    ' A row is returned only for a non-catalog item, which leads to the tempario
                    ' branch. Catalog items take the Else branch.
                    Dim dtt_valoresiditem As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(" active = 1 and id_catalogo = 0 and id = " & idHijo & "", "", " id_catalogo ", web.f_str_empresaActual)
                    esPadreFactura = False
                    Dim int_id_tm As String = ""
                    Dim ids_catalogos = ""
                    Dim id_item_supper As String = ""
                    Dim facturatodo As Boolean = False
                    Dim dtt_temparios As DataTable
                    If dtt_valoresiditem.Rows.Count > 0 Then ' se pregunta si es item temporizador
                        ' Temparios linked directly to this item; if any of them has facturaTodo
                        ' True, the item counts as a bill-everything parent.
                        dtt_temparios = samm_datos.cat_catalogo_tempario.f_dttcat_catalogo_temparios(" id in (select tempario.[id_catalogo.tempario]  from doc_itemDocumento as item inner join[doc_documento_catalogo.tempario] as tempario on item.id = tempario.id_itemDocumento where item.id = " & idHijo & ")", "", " facturaTodo ", web.f_str_empresaActual)
                        For Each drt_rowicatTemparios As DataRow In dtt_temparios.Rows
                            facturatodo = drt_rowicatTemparios.Item("facturaTodo")
                            If facturatodo.Equals(True) Then
                                esPadreFactura = True
                            End If
                            esHijo = True
                        Next
                        ' With no tempario on the item itself, the item's superior is examined
                        ' instead.
                        If dtt_temparios.Rows.Count = 0 Then

                            For Each drt_rowdocitem As DataRow In samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(" active = 1 and id = " & idHijo & "", "", " id_itemDocumento_superior ", web.f_str_empresaActual).Rows
                                id_item_supper = drt_rowdocitem.Item("id_itemDocumento_superior")
                            Next
                            ' A superior of "0" means the item is at the top, and the Else branch
                            ' ends the search without a bill-everything parent.
                            If Not id_item_supper = "0" Then
                                dtt_temparios = samm_datos.cat_catalogo_tempario.f_dttcat_catalogo_temparios(" id in (select tempario.[id_catalogo.tempario]  from doc_itemDocumento as item inner join[doc_documento_catalogo.tempario] as tempario on item.id = tempario.id_itemDocumento where item.id = " & id_item_supper & ")", "", " facturaTodo ", web.f_str_empresaActual)
                                For Each drt_rowicatTemparios As DataRow In dtt_temparios.Rows
                                    facturatodo = drt_rowicatTemparios.Item("facturaTodo")
                                Next
                                ' facturatodo holds the value from the last tempario row read.
                                If dtt_temparios.Rows.Count > 0 Then
                                    If facturatodo.Equals(True) Then
                                        ' Looks up the catalog type whose name equals the item's
                                        ' itemDocumento text; when none exists, the tempario's
                                        ' facturaTodo decides on its own.
                                        Dim dtt_tipoCatalogo As DataTable = samm_datos.cat_tipoCatalogo.f_dttcat_tipoCatalogos(" active = 1 and  tipoCatalogo =  '" & tipocatalogodiferente.Replace("'", "''") & "'", "", " id ", web.f_str_empresaActual)
                                        For Each drt_rowicattipocatalogo As DataRow In dtt_tipoCatalogo.Rows
                                            int_id_tm = drt_rowicattipocatalogo.Item("id")
                                        Next
                                        If dtt_tipoCatalogo.Rows.Count > 0 Then
                                            ' The config value is a comma-separated list of
                                            ' catalog type ids. facturatodo applies only if the
                                            ' found id appears in it. For example, a value of
                                            ' "4,9" with id "9" matches, and the comparison is on
                                            ' exact strings.
                                            For Each drt_rowicatconfig As DataRow In samm_datos.gen_config.f_dttgen_configes(" modulo = 'catalogo' and config = 'facturaTodo'", "", " valor ", web.f_str_empresaActual).Rows
                                                ids_catalogos = drt_rowicatconfig.Item("valor")
                                            Next
                                            For Each ids_valor_split As String In ids_catalogos.Split(",")
                                                If ids_valor_split.Equals(int_id_tm) Then
                                                    esPadreFactura = facturatodo
                                                End If
                                                esHijo = True
                                            Next
                                        Else
                                            esPadreFactura = facturatodo
                                            esHijo = True
                                        End If
                                    Else
                                        esPadreFactura = facturatodo
                                        esHijo = True
                                    End If

                                Else
                                    ' The superior has no tempario either, so the search climbs:
                                    ' idHijo becomes that item's superior and the loop repeats.
                                    esHijo = False
                                    'Se va a terrenos devolviendolos
                                    For Each drt_rowicatsinpadre As DataRow In samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(" active = 1 and id = " & idHijo & "", "", " id_itemDocumento_superior ", web.f_str_empresaActual).Rows
                                        idHijo = drt_rowicatsinpadre.Item("id_itemDocumento_superior")
                                    Next
                                End If
                            Else
                                facturatodo = False
                                esHijo = True
                            End If
                        End If
                    Else
                        ' For a catalog item, finds the tempario that lists this item's catalog in
                        ' cat_detalleTempario and is linked to the item two levels up (the
                        ' superior of its superior).
                        dtt_temparios = samm_datos.cat_catalogo_tempario.f_dttcat_catalogo_temparios(" active = 1 and id = (select [id_catalogo.tempario] from cat_detalleTempario where active = 1 and  id_catalogo = (select id_catalogo from doc_itemDocumento where id = " & idHijo & ") and [id_catalogo.tempario] in (select  tempario.[id_catalogo.tempario] from doc_itemDocumento as item inner join[doc_documento_catalogo.tempario] as tempario on item.id = tempario.id_itemDocumento where item.id = (select id_itemDocumento_superior from doc_itemDocumento where id = (select id_itemDocumento_superior from doc_itemDocumento where id = " & idHijo & "))))", "", " facturaTodo ", web.f_str_empresaActual)
                        For Each drt_rowicattemparios As DataRow In dtt_temparios.Rows
                            facturatodo = drt_rowicattemparios.Item("facturaTodo")
                        Next
                        If dtt_temparios.Rows.Count > 0 Then

                            If facturatodo.Equals(True) Then
                                ' Resolves the item's catalog type through its catalog and
                                ' subtype. The same facturaTodo config list then decides whether
                                ' the item is a bill-everything parent.
                                For Each drt_rowicc_tcat As DataRow In samm_datos.cat_tipoCatalogo.f_dttcat_tipoCatalogos(" id = (select id_tipoCatalogo from cat_subtipoCatalogo where id = (select id_subtipoCatalogo from cat_catalogo where id = (select id_catalogo from doc_itemDocumento where id = " & idHijo & ")))", "", " id ", web.f_str_empresaActual).Rows
                                    int_id_tm = drt_rowicc_tcat.Item("id")
                                Next
                                For Each drt_rowicatconfig As DataRow In samm_datos.gen_config.f_dttgen_configes(" modulo = 'catalogo' and config = 'facturaTodo'", "", " valor ", web.f_str_empresaActual).Rows
                                    ids_catalogos = drt_rowicatconfig.Item("valor")
                                Next
                                For Each ids_valor_split As String In ids_catalogos.Split(",")
                                    If ids_valor_split.Equals(int_id_tm) Then
                                        esPadreFactura = True
                                    End If
                                    esHijo = True
                                Next
                            Else
                                esPadreFactura = facturatodo
                                esHijo = True
                            End If
                        Else
                            ' No matching tempario was found, so the search moves to the superior
                            ' and refreshes the name used for type matching.
                            For Each drt_rowdocitem As DataRow In samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(" active = 1 and id = " & idHijo & "", "", " id_itemDocumento_superior ", web.f_str_empresaActual).Rows
                                idHijo = drt_rowdocitem.Item("id_itemDocumento_superior")
                            Next
                            For Each drt_rowdocitem As DataRow In samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(" active = 1 and id = " & idHijo & "", "", " itemDocumento ", web.f_str_empresaActual).Rows
                                tipocatalogodiferente = drt_rowdocitem.Item("itemDocumento")
                            Next
                            ' An id of "0" means the root was passed, which ends the loop;
                            ' otherwise the next pass examines the superior.
                            If idHijo = "0" Then
                                esHijo = True
                            Else
                                esHijo = False
                            End If
                        End If
                    End If
                Loop Until esHijo

                ' The typed discount is used only when the field is filled, catalog rules do not
                ' block it and the item is not a bill-everything parent; otherwise the stored
                ' discount is kept. CInt rounds, so "7.6" becomes 8 when '.' is the decimal
                ' separator, and non-numeric text throws.
                If txt_descuento.Text <> "" And bol_editarDescuento.Equals(False) And esPadreFactura.Equals(False) Then
                    filaEditada("descuento") = CInt(txt_descuento.Text)
                Else
                    filaEditada("descuento") = dcc_itemDocumento.a_dbl_porcdto
                End If
                ' An empty detail box keeps each item's own detail.
                If txt_detalle.Texto <> "" Then
                    filaEditada("detalle") = txt_detalle.Texto
                Else
                    filaEditada("detalle") = dcc_itemDocumento.a_str_detalle
                End If

                filaEditada("id_catalogo") = dcc_itemDocumento.a_int_id_catalogo
                filaEditada("cantidadPadre") = dcc_itemDocumentoHijo.a_dbl_valorUnitarioPlaneado
                filaEditada("cantidad") = dcc_itemDocumento.a_dbl_cantidadPlaneado
                filaEditada("costear") = dcc_itemDocumento.a_bol_costear
                filaEditada("id_centroCosto") = dcc_itemDocumento.a_int_id_centroCosto
                filaEditada("id_incoterm") = dcc_itemDocumento.a_int_id_incoterm
                dtt_tablaParaActualizarItems.Rows.Add(filaEditada)
            Next

            ' The document is taken from the last item loaded in the loop. All rows are saved in
            ' one call, and an empty message means success.
            dcc_documento = New samm_datos.doc_documento(dcc_itemDocumento.a_int_id_documento, web.f_int_usuarioActual)
            lbl_mensaje.Text = samm_logica.Documento.f_str_guardarDetalleDocumento(dtt_tablaParaActualizarItems, dcc_documento.a_int_id, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual, dcc_documento.a_int_id_tipodocumento)
        End If

        'Ahora editar especializado
        If bus_bodega.ValorSeleccionado > 0 Or bus_centrocosto.ValorSeleccionado > 0 Or bus_listaPrecio.ValorSeleccionado > 0 Or bus_incoterm.ValorSeleccionado > 0 Or rbl_costear.SelectedValue <> Nothing Then
            'El radio button list que indica si el item se va a costear o no debe estar marcado para que se haga algun procesamiento
            aplicarCambiosTodosLosItems()
        End If

        ' Any message from either save step keeps the pop-up open. aplicarCambiosTodosLosItems
        ' writes the label only when it has a message, so an earlier message stays.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(New CommandEventArgs("aplicarTodosItems", ""))
        End If
    End Sub

    ''' <summary>
    ''' Saves the selector choices item by item and concatenates the messages. The document is
    ''' re-totalled only when every save returned "", and the final message is looked up as a
    ''' resource key.
    ''' </summary>
    Private Sub aplicarCambiosTodosLosItems()
        Dim strMensaje As String = ""
        Dim str_idActual As String = ""
        For Each str_IdItemDocumento As String In m_str_idsSeleccionados.Split(",")
            str_idActual = str_IdItemDocumento
            ' Skips entries that are not numeric before they are converted to the Integer
            ' parameter.
            If IsNumeric(str_idActual) Then
                strMensaje &= f_str_editarInformacionItem(str_idActual)
            End If

        Next

        If strMensaje = "" Then
            strMensaje = samm_logica.Documento.f_str_totalizarDocumento(m_int_idDocumento, True, web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual())
        End If


        If strMensaje <> "" Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", strMensaje)
        End If
    End Sub

    ''' <summary>
    ''' Applies the edits to an item and then, depth-first, to every item in the same document whose
    ''' superior is that item, joining all the messages.
    ''' </summary>
    Private Function f_str_aplicarCambiosHijos(ByVal p_int_idItem As Integer) As String
        Dim strMensajeLocal As String = ""
        strMensajeLocal &= f_str_editarInformacionItem(p_int_idItem)
        Dim dtt_itemsHijos As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_itemDocumento_superior=" & p_int_idItem & " and id_documento=" & m_int_idDocumento, "", "id", web.f_str_empresaActual("doc_documento"))

        For Each dtrw_itemHijo As DataRow In dtt_itemsHijos.Rows
            strMensajeLocal &= f_str_aplicarCambiosHijos(dtrw_itemHijo.Item("id"))
        Next
        Return strMensajeLocal
    End Function

    ''' <summary>
    ''' Loads the item, overwrites only the fields whose selectors have a value above zero, then
    ''' saves it. It returns "" on success or the resource text of the message.
    ''' </summary>
    Private Function f_str_editarInformacionItem(ByVal p_int_idItem As Integer) As String
        Dim dcc_itemDocumento As New doc_itemDocumento(p_int_idItem, web.f_int_usuarioActual)

        If bus_bodega.ValorSeleccionado > 0 Then
            dcc_itemDocumento.a_int_id_bodega = bus_bodega.ValorSeleccionado
        End If

        If bus_centrocosto.ValorSeleccionado > 0 Then
            dcc_itemDocumento.a_int_id_centroCosto = bus_centrocosto.ValorSeleccionado
        End If

        If bus_incoterm.ValorSeleccionado > 0 Then
            dcc_itemDocumento.a_int_id_incoterm = bus_incoterm.ValorSeleccionado
        End If

        If bus_listaPrecio.ValorSeleccionado > 0 Then
            ' The document given by a_int_idRegistro supplies the currency and client used to
            ' fetch the catalog's price lists; the first matching row's precioVenta becomes the
            ' planned unit value.
            Dim dcc_documento As New samm_datos.doc_documento(a_int_idRegistro)
            Dim dtv_dataView As New DataView(samm_logica.Catalogo.f_dtt_listasDePrecioXCatalogo(dcc_itemDocumento.a_int_id_catalogo, dcc_documento.a_int_id_moneda, dcc_documento.a_int_id_tercero_cliente))
            dtv_dataView.RowFilter = "id_listaprecio"
            If dtv_dataView.Count > 0 Then
                dcc_itemDocumento.a_dbl_valorUnitarioPlaneado = dtv_dataView(0).Item("precioVenta")
            End If
        End If

        If dcc_itemDocumento.a_int_id_catalogo > 0 Then
            'Si es un item del catálogo
            If Not New cat_catalogo(dcc_itemDocumento.a_int_id_catalogo).a_bol_bloquearCostear Then
                If rbl_costear.SelectedValue <> Nothing Then
                    dcc_itemDocumento.a_bol_costear = CBool(rbl_costear.SelectedValue)
                End If
            End If
        Else
            'El item no es del catálogo. El traerlo de las dimensiones del item del catalogo no tiene impacto
            If rbl_costear.SelectedValue <> Nothing Then
                dcc_itemDocumento.a_bol_costear = CBool(rbl_costear.SelectedValue)
            End If

        End If

        'Ojo: No pasar la urgencia del item padre a los hijos. En insertar ya traemos la Urgencia heredada y luego se da la opcion de modificarlos 

        If bus_itemdocumento.ValorSeleccionado > 0 Then
            ' Moves the item under the chosen parent.
            dcc_itemDocumento.a_int_id_itemDocumento_superior = bus_itemdocumento.ValorSeleccionado
        End If

        Dim strMensajeEjecucion As String = samm_logica.Documento.f_str_guardarItemDocumento(dcc_itemDocumento, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual, True)
        If strMensajeEjecucion = "" Then
            f_str_editarInformacionItem = strMensajeEjecucion
        Else
            ' A non-empty result is a key that is translated through res_mensajes.
            f_str_editarInformacionItem = web.f_str_textoDesdeArchivoRecurso("res_mensajes", strMensajeEjecucion)
        End If
    End Function

    ''' <summary>
    ''' Detaches each selected item that has a superior by setting the superior to 0 and saving it.
    ''' Items already at the top are not saved.
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        'Editar item(s) de documento.  
        Dim dcc_itemDocumento As doc_itemDocumento
        Dim strMensaje As String = ""
        If m_str_idsSeleccionados <> "" Then
            For Each str_id As String In m_str_idsSeleccionados.Split(",")
                dcc_itemDocumento = New doc_itemDocumento(str_id, web.f_int_usuarioActual)
                If dcc_itemDocumento.a_int_id_itemDocumento_superior > 0 Then
                    dcc_itemDocumento.a_int_id_itemDocumento_superior = 0
                    strMensaje = samm_logica.Documento.f_str_guardarItemDocumento(dcc_itemDocumento, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual, True)
                End If
            Next
            ' strMensaje is overwritten by each save, so this check sees the result of the most
            ' recent item that was saved.
            If strMensaje = "" Then
                MyBase.OnAceptar(New CommandEventArgs("aplicarTodosItems", ""))
            End If

        End If
    End Sub

End Class
End Namespace
