' Shows the documents that hang off the current record, one grid per document type, and lets the
' user open the items of any of them. s_enlazar prepares the state, equipment and catalog filters.
' s_enlazarSubtipos then loads the child documents into m_dtt_documentos, and the service orders
' into m_dtt_documentos_ot when a type 2 row is found, and binds the dtl_tipos list of types. Each
' list item's ItemDataBound filters those tables by type, builds its grid through s_enlazarDocs
' and attaches selectGrilla to each row's link. Every filter change and every postback rebuilds
' the whole list, and type 4 records also list the quotations sharing their prefix and number.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_inc_subDocumentos
    Inherits Componente

    ''' <summary>
    ''' Filled by s_enlazarDocsHijos and read by dtl_tipos_ItemDataBound while dtl_tipos binds. It
    ''' holds data only for the request that filled it, so it must be filled before that bind runs.
    ''' </summary>
    Dim m_dtt_documentos As DataTable = Nothing
    ''' <summary>
    ''' Loaded only when a child document of type 2 is found; otherwise it stays Nothing for the
    ''' request.
    ''' </summary>
    Dim m_dtt_documentos_ot As DataTable = Nothing
    Dim m_dtt_tableFinal As DataTable

    ''' <summary>
    ''' Kept in ViewState, so the value survives postbacks as long as the stored object can be
    ''' serialized there.
    ''' </summary>
    Private Property a_obj_moneda() As capadatos.samm_datos.gen_moneda
        Get
            Return CType(ViewState("a_obj_moneda"), capadatos.samm_datos.gen_moneda)
        End Get
        Set(value As capadatos.samm_datos.gen_moneda)
            ViewState("a_obj_moneda") = value
        End Set
    End Property

    ''' <summary>
    ''' Changing any of the three filters rebuilds the type list and every grid, using the new
    ''' condition from f_str_filtroControles.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        s_enlazarSubtipos()

    End Sub
    Protected Sub bus_estado_seleccionar(sender As Object, e As EventArgs) Handles bus_estado.seleccionar
        s_enlazarSubtipos()
    End Sub

    Public Sub capturar(sender As Object, e As GridViewCommandEventArgs)

    End Sub

    ''' <summary>
    ''' Runs once per type row bound in s_enlazarDocsHijos. The item's key is the type id, which
    ''' both filters the documents and chooses the columns the grid shows.
    ''' </summary>
    Protected Sub dtl_tipos_ItemDataBound(sender As Object, e As DataListItemEventArgs) Handles dtl_tipos.ItemDataBound
        Dim grv_docs As GridView = CType(e.Item.FindControl("grv_docs"), GridView)
        ' Only rows of this type are kept, ordered by prefix then number, so a type without rows
        ' gets an empty grid.
        Dim dtv_documentos As New DataView(m_dtt_documentos, "id_tipodocumento=" & dtl_tipos.DataKeys(e.Item.ItemIndex), "prefijo asc,numero asc", DataViewRowState.CurrentRows)


        Select Case CType(dtl_tipos.DataKeys(e.Item.ItemIndex), enu_tipoDocumento)
            Case enu_tipoDocumento.Anticipos
                ' An amount column is shown only if at least one document has a positive value in
                ' it, and each counter makes sure its column is added just once. The order follows
                ' the first row where each value turns positive: if the first row has only
                ' subtotal above zero and the second only total, the list reads subtotal, then
                ' total.
                Dim costoTotal As String = ""
                Dim conta_total As Integer = 0
                Dim conta_subtotal As Integer = 0
                Dim conta_costo As Integer = 0
                For Each drv_item As DataRowView In dtv_documentos
                    Dim drv_fila As DataRow = drv_item.Row

                    If drv_fila("doc_documento_totalplaneado") > 0 And conta_total = 0 Then
                        costoTotal += "doc_documento_totalplaneado,"
                        conta_total += 1
                    End If
                    If drv_fila("doc_documento_subtotalplaneado") > 0 And conta_subtotal = 0 Then
                        costoTotal += "doc_documento_subtotalplaneado,"
                        conta_subtotal += 1
                    End If
                    If drv_fila("doc_documento_costoplaneado") > 0 And conta_costo = 0 Then
                        costoTotal += "doc_documento_costoplaneado,"
                        conta_costo += 1
                    End If
                Next


                ' costoTotal is either empty or ends in a comma, so it joins the fixed column
                ' names correctly in both cases.
                s_enlazarDocs(grv_docs, dtv_documentos, "ter_tercero_tercero,doc_documento_documento_codigo," & costoTotal & "doc_estadoTipoDocumento_estadoTipoDocumento,doc_documento_fecha_fh,doc_documento_fechaCierre_ff")
            Case enu_tipoDocumento.Entradas
                s_enlazarDocs(grv_docs, dtv_documentos, "doc_prioridadDocumento_prioridadDocumento,doc_documento_documento_codigo,doc_documento_fecha_fh")
            Case enu_tipoDocumento.Ordenes_Servicio
                ' Service orders come from their own table, whose columns were aliased to the
                ' names used here, instead of from the general document table.
                Dim dtv_documentos_ot As New DataView(m_dtt_documentos_ot, "id_tipodocumento=" & dtl_tipos.DataKeys(e.Item.ItemIndex), "prefijo asc,numero asc", DataViewRowState.CurrentRows)
                s_enlazarDocs(grv_docs, dtv_documentos_ot, "doc_prioridadDocumento_prioridadDocumento,doc_documento_documento_codigo,gen_tiposervicio_tiposervicio,doc_estadoTipoDocumento_estadoTipoDocumento,doc_documento_fecha_fh,doc_documento_fechaSugerida_fh,doc_documento_fechaCierre_ff")
            Case Else
                s_enlazarDocs(grv_docs, dtv_documentos, "doc_prioridadDocumento_prioridadDocumento,doc_documento_documento_codigo,doc_estadoTipoDocumento_estadoTipoDocumento,doc_documento_fecha_fh,doc_documento_fechaCierre_ff")
        End Select


        ' Handlers are attached after binding because DataBind is what creates the row controls.
        s_enlazarEventos(grv_docs)

    End Sub
    ''' <summary>
    ''' Handlers added in code last only for the current request. Page_Load rebinds on every
    ''' postback, which recreates the grids and re-adds these handlers before the click event is
    ''' raised.
    ''' </summary>
    Private Sub s_enlazarEventos(ByVal p_gr As GridView)
        Dim gv As GridView = p_gr
        For Each GVR As GridViewRow In gv.Rows
            If GVR.RowType = DataControlRowType.DataRow Then
                Dim myLinkButton As LinkButton = CType(GVR.FindControl("lnk_select"), LinkButton)
                AddHandler myLinkButton.Click, AddressOf selectGrilla
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills grd_items with the items of the clicked document. The link's CommandArgument carries
    ''' the document id and is read late-bound from sender.
    ''' </summary>
    Private Sub selectGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim str_id As String = sender.CommandArgument
        ' The document is loaded only to learn its type for the permission check below.
        Dim documento As New capadatos.samm_datos.doc_documento(CInt(str_id), CInt("01"))
        Dim dtt_items As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & str_id, "id,cat_catalogo_codigoInventario", _
         "id,id_catalogo,doc_itemDocumento_padre_id_documento,id_documento,id_itemDocumento_superior,cat_catalogo_codigoInventario,itemDocumento,detalle,cantidadPlaneado,cantidadEjecutado,totalPlaneado,totalEjecutado,costoPlaneado,costoEjecutado,IVAplaneado, dtoplaneado, VALORUNITARIOplaneado, SUBTOTALplaneado, COSTOejecutado, subtotalPlaneado,subtotalEjecutado,dtoPlaneado ,dtoEjecutado,ivaPlaneado,ivaEjecutado", _
         web.f_str_empresaActual("doc_itemdocumento"))
        Dim a_obj_seguridad As samm_logica.Seguridad
        a_obj_seguridad = New samm_logica.Seguridad(CInt(web.f_str_rolActual), web.f_dtt_permisos)
        ' These are display copies prefixed with a dollar sign, so a totalPlaneado of 150 becomes
        ' "$150"; the numeric columns are left unchanged.
        dtt_items.Columns.Add(New DataColumn("totalPlane", GetType(String)))
        dtt_items.Columns.Add(New DataColumn("ValorUni", GetType(String)))

        For Each drfx As DataRow In dtt_items.Rows
            drfx("totalPlane") = "$" & drfx("totalPlaneado")


            drfx("ValorUni") = "$" & drfx("VALORUNITARIOplaneado")

        Next
        ' Without the verValores permission for this document type, grid columns 2 and 4 are
        ' hidden. Both branches set visibility explicitly, so the result depends only on the
        ' current document's type.
        If Not a_obj_seguridad.f_bol_tienePermisoItemDocumento(CType(documento.a_int_id_tipodocumento(), enu_tipoDocumento), "verValores") Then
            grd_items.Columns(2).Visible = False
            grd_items.Columns(4).Visible = False
        Else


            grd_items.Columns(2).Visible = True
            grd_items.Columns(4).Visible = True
        End If
        ' With no items, the grid keeps the hidden state Page_Load gave it on postback, and a
        ' message from the resource file is shown instead.
        If dtt_items.Rows.Count > 0 Then
            grd_items.Visible = True
            grd_items.DataSource = dtt_items
            grd_items.DataBind()
        Else

            lbl_mensaje.Text = "*" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "existeItems")
            lbl_mensaje.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Entry point for the record with the given id. All setup below runs only when
    ''' a_int_idRegistro is positive.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' The document's type decides which filters appear and whether sibling quotations are
        ' listed.
        Dim documento As New capadatos.samm_datos.doc_documento(p_id, web.f_int_usuarioActual)


        If Me.a_int_idRegistro > 0 Then

            lbl_equipo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_id_equipo")
            lbl_catalogo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "cat_catalogo_catalogo")
            lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "subdocumentos") & "<br/><br/>"
            lbl_itemDochijos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "subdochijositems") & "<br/><br/>"
            lbl_itemDocHermanas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "docHermanas") & "<br/><br/>"
            ' The filters are cleared before being bound, so a previous record's selection does
            ' not carry into this record's filter condition.
            bus_estado.s_limpiar()
            bus_equipo.s_limpiar()
            bus_catalogo.s_limpiar()

            bus_estado.s_enlazar()
            ' For type 9, the equipment and catalog pickers are limited to the entries in
            ' equ_detallealquiler for this record. The temporary filters are set before s_enlazar
            ' so that they apply to that binding.
            If documento.a_int_id_tipodocumento() = 9 Then
                bus_equipo.a_str_filtroTemporal = "id in(select id_equipo from equ_detallealquiler where id_equipo>0 and active=1 and [id_documento.alquiler]=" & a_int_idRegistro & ")"

                bus_catalogo.a_str_filtroTemporal = "id in(select id_catalogo from equ_detallealquiler where id_catalogo>0 and  active=1 and [id_documento.alquiler]=" & a_int_idRegistro & ")"
            End If
            bus_equipo.s_enlazar()
            bus_catalogo.s_enlazar()

            ' The equipment and catalog pickers are visible only for type 9, and
            ' f_str_filtroControles reads them only while visible. For other types, their
            ' selection never reaches the query.
            lbl_equipo.Visible = (documento.a_int_id_tipodocumento() = 9)
            bus_equipo.Visible = (documento.a_int_id_tipodocumento() = 9)
            lbl_catalogo.Visible = (documento.a_int_id_tipodocumento() = 9)
            bus_catalogo.Visible = (documento.a_int_id_tipodocumento() = 9)
            s_enlazarSubtipos()
            If documento.a_int_id_tipodocumento() = 4 Then
                s_enlazarDocHermanos()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the quotations sharing this document's number and prefix in grv_docHermanas, each with
    ''' a link to its quotation form.
    ''' </summary>
    Private Sub s_enlazarDocHermanos()
        Dim documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        Dim dtt_cotizaciones As DataTable
        Dim dtv_cotizaciones As DataView
        ' Quotations are matched on the current document's number and prefix. The state column's name is longer than the
        ' database keeps (64 characters), so it is asked for by name to come back under it.
        dtt_cotizaciones = capadatos.samm_datos.doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("doc_documento_cotizacion_documento_numero =" & documento.a_int_documento_numero & " and doc_documento_cotizacion_prefijo='" & documento.a_str_prefijo & "'", "", "*, doc_documento_cotizacion_doc_estadotipodocumento_estadotipodocumento", samm_web.web.f_str_empresaActual("doc_documento_cotizacion"))
        dtv_cotizaciones = New DataView(dtt_cotizaciones, "", "", DataViewRowState.CurrentRows)
        Dim dtt_cotizaciones_new As New DataTable
        Dim drf_fila As DataRow
        ' These columns are copied as they come; those whose name contains total are typed Double
        ' and the rest String.
        Dim a_arr_columnas() As String = "id,version,doc_documento_cotizacion_doc_estadotipodocumento_estadotipodocumento,doc_documento_cotizacion_ter_tercero_cliente_tercero,doc_documento_cotizacion_fecha_fh,doc_documento_cotizacion_totalplaneado,doc_documento_cotizacion_subtotalplaneado".Split(",")
        dtt_cotizaciones_new.Columns.Add("documento")
        dtt_cotizaciones_new.Columns.Add("numero")
        dtt_cotizaciones_new.Columns.Add("lnk")
        dtt_cotizaciones_new.Columns.Add("totalplaneado")
        dtt_cotizaciones_new.Columns.Add("subtotalplaneado")
        drf_fila = dtt_cotizaciones_new.NewRow
        For Each str_columna As String In a_arr_columnas
            If str_columna.Contains("total") Then
                dtt_cotizaciones_new.Columns.Add(str_columna, GetType(Double))
            Else
                dtt_cotizaciones_new.Columns.Add(str_columna, GetType(String))
            End If

        Next
        For i As Integer = 0 To dtv_cotizaciones.Count - 1

            drf_fila = dtt_cotizaciones_new.NewRow
            drf_fila("id") = dtv_cotizaciones(i)("id")
            ' Shown as prefix-number, so prefix COT and number 12 give COT-12.
            drf_fila("documento") = dtv_cotizaciones(i)("doc_documento_cotizacion_prefijo") & "-" & dtv_cotizaciones(i)("doc_documento_cotizacion_documento_numero")
            drf_fila("numero") = dtv_cotizaciones(i)("doc_documento_cotizacion_documento_numero")
            drf_fila("lnk") = "../../forms/doc/doc_documento_cotizacion.aspx?id=" & dtv_cotizaciones(i)("id")
            ' These are formatted text copies built with FormatNumber and the current culture's
            ' number settings; the raw amounts stay in the Double columns copied below.
            drf_fila("totalplaneado") = "$ " & FormatNumber(dtv_cotizaciones(i)("doc_documento_cotizacion_totalplaneado"))
            drf_fila("subtotalplaneado") = "$ " & FormatNumber(dtv_cotizaciones(i)("doc_documento_cotizacion_subtotalplaneado"))
            For Each str_columna As String In a_arr_columnas
                drf_fila(str_columna) = dtv_cotizaciones(i)(str_columna)
            Next
            dtt_cotizaciones_new.Rows.Add(drf_fila)
        Next

        grv_docHermanas.DataSource = dtt_cotizaciones_new
        grv_docHermanas.DataBind()


    End Sub
    ''' <summary>
    ''' Shared by the filter handlers, the postback reload and s_enlazar; nothing is bound until a
    ''' record is set.
    ''' </summary>
    Private Sub s_enlazarSubtipos()

        If Me.a_int_idRegistro > 0 Then

            s_enlazarDocsHijos(Me.a_int_idRegistro)
        End If
    End Sub
    ''' <summary>
    ''' Builds the list of document types to show and fills the shared tables that the list items
    ''' read.
    ''' </summary>
    Private Sub s_enlazarDocsHijos(ByVal p_int_idDocumento As Integer)
        Dim dtt_hijos As New DataTable
        Dim drf_fila As DataRow
        ' Flag, 0 or 1, set once the service order table and its type row have been added, so
        ' later type 2 rows add nothing more.
        Dim bol_agrega As Integer
        dtt_hijos.Columns.Add("id", GetType(Integer))
        dtt_hijos.Columns.Add("tipo", GetType(String))

        ' The first set is the documents whose id_documento is this record, marked with an empty
        ' poritems.
        m_dtt_documentos = capadatos.samm_datos.doc_documento.f_dttdoc_documentos(f_str_filtroControles() & " and id_documento>0 and id_documento=" & p_int_idDocumento, "id_subtipoDocumento", f_str_columnasTotal() & ", '' as porItems", samm_web.web.f_str_empresaActual("doc_documento"))
        ' The second set is the documents owning an active item whose id_itemdocumento points to
        ' an active item of this record, excluding the direct children. Their poritems is '*',
        ' which s_enlazarDocs appends to the shown number, and both sets use the same filter
        ' condition.
        m_dtt_documentos.Merge(capadatos.samm_datos.doc_documento.f_dttdoc_documentos(f_str_filtroControles() & " and  id in (select id_documento from doc_itemdocumento IT where IT.id_itemdocumento in (select id from doc_itemdocumento IT2 where IT2.id_documento=" & p_int_idDocumento & " and IT2.active=1) and IT.id>0 and IT.active=1) and id>0 and id_documento<>" & p_int_idDocumento, "id_subtipoDocumento", f_str_columnasTotal() & ", '*' as poritems", samm_web.web.f_str_empresaActual("doc_documento")))
        For Each drw_fila As DataRow In m_dtt_documentos.Rows
            ' One type row is added per distinct positive type id, checked against the rows
            ' already added; type 2 is handled by the branch below.
            If dtt_hijos.Select("id=" & drw_fila("id_tipodocumento")).Length = 0 And drw_fila("id_tipodocumento") > 0 And drw_fila("id_tipodocumento") <> 2 Then
                drf_fila = dtt_hijos.NewRow
                drf_fila("id") = drw_fila("id_tipodocumento")
                ' The type name is loaded once per new type, not once per document.
                drf_fila("tipo") = New capadatos.samm_datos.doc_tipoDocumento(CInt(drw_fila("id_tipodocumento")), -1).a_str_tipoDocumento
                dtt_hijos.Rows.Add(drf_fila)

            End If



            ' The first type 2 row loads this record's service orders with columns aliased to the
            ' names dtl_tipos_ItemDataBound and s_enlazarDocs read. Closing and suggested dates of
            ' 1900-01-01 come back as empty text, and other dates come back as text.
            If drw_fila("id_tipodocumento") = 2 And bol_agrega = 0 Then

                m_dtt_documentos_ot = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(
                                                                        f_str_filtroControles() &
                                                                        " and doc_documento_ot_id_documento>0" &
                                                                        " and doc_documento_ot_id_documento=" & p_int_idDocumento,
                                                                        "doc_documento_ot_doc_documento_padre_documento_numero",
                                                                        "*," &
                                                                        "doc_documento_ot_doc_subtipoDocumento_id_tipoDocumento as id_tipodocumento, " &
                                                                        "doc_documento_ot_prefijo as prefijo," &
                                                                        "doc_documento_ot_documento_numero as numero, " &
                                                                        "[documento.ot] as documento, " &
                                                                        "'' as poritems, " &
                                                                        "doc_documento_ot_doc_prioridadDocumento_prioridadDocumento as doc_prioridadDocumento_prioridadDocumento, " &
                                                                        "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento as doc_estadoTipoDocumento_estadoTipoDocumento, " &
                                                                        "doc_documento_ot_fecha_fh as doc_documento_fecha_fh," &
                                                                        "case when  doc_documento_ot_fechaCierre_ff = '1900-01-01 00:00:00' then '' else CONVERT (VARCHAR(50), doc_documento_ot_fechaCierre_ff,121) end doc_documento_fechaCierre_ff, " &
                                                                        "case when  doc_documento_ot_fechasugerida_fh = '1900-01-01 00:00:00' then '' else CONVERT (VARCHAR(50), doc_documento_ot_fechasugerida_fh,121) end doc_documento_fechaSugerida_fh," &
                                                                        "doc_documento_ot_documento_codigo as doc_documento_documento_codigo",
                                                                        samm_web.web.f_str_empresaActual("doc_documento"))

                drf_fila = dtt_hijos.NewRow
                drf_fila("id") = drw_fila("id_tipodocumento")
                drf_fila("tipo") = New capadatos.samm_datos.doc_tipoDocumento(CInt(drw_fila("id_tipodocumento")), -1).a_str_tipoDocumento
                dtt_hijos.Rows.Add(drf_fila)

                With dtl_tipos
                    .DataKeyField = "id"

                    .DataSource = dtt_hijos
                    .DataBind()

                End With
                bol_agrega = 1
            End If
        Next

        ' Bound after the loop so the list carries every type collected; each item's ItemDataBound
        ' then reads the tables filled above.
        With dtl_tipos
            .DataKeyField = "id"

            .DataSource = dtt_hijos
            .DataBind()

        End With
    End Sub
    ''' <summary>
    ''' Aliases the document columns to the names the grids expect, such as numero,
    ''' id_tipoDocumento, ter_tercero_tercero and the doc_documento_ prefixed amounts and dates.
    ''' </summary>
    Private Function f_str_columnasTotal() As String
        Return "id,documento,prefijo,documento_numero as numero,id_subtipodocumento,doc_subtipoDocumento_subtipoDocumento as subtipo,doc_prioridaddocumento_prioridaddocumento,doc_estadoTipoDocumento_estadoTipoDocumento,fecha_fh as doc_documento_fecha_fh,fechaCierre_ff as doc_documento_fechaCierre_ff ,doc_subtipoDocumento_id_tipodocumento as id_tipoDocumento,ter_tercero_cliente_tercero as ter_tercero_tercero,documento_codigo as doc_documento_documento_codigo,totalplaneado as doc_documento_totalplaneado,subtotalplaneado as doc_documento_subtotalplaneado, costo as doc_documento_costoplaneado"
    End Function
    ''' <summary>
    ''' Builds the SQL condition for the document queries from the filters. It starts with 1=1 so
    ''' each part can be appended after "and".
    ''' </summary>
    Private Function f_str_filtroControles() As String
        Dim results As String = "1=1"
        Dim codigosDe As String = samm_web.web.f_str_leerPreferencia(enu_preferencias.pre_dashboard_docs_codigos_todas_bodegas_todosLosSubDocumentos.ToString)


        ' Selected values pass through f_str_listaIds, so only integer ids are placed in the
        ' condition.
        If bus_estado.ValorSeleccionado() <> "" Then results &= " and id_estadotipodocumento in (" & f_str_listaIds(bus_estado.ValorSeleccionado) & ")"

        If bus_equipo.Visible Then
            If bus_equipo.ValorSeleccionado <> "" Then
                Dim str_equipos As String = f_str_listaIds(bus_equipo.ValorSeleccionado)
                ' A document matches a selected equipment if it is an active service order for
                ' that equipment, or if equ_trazabilidad links it to that equipment under this
                ' record.
                results &= " and ( id in( select id from [doc_documento.ot] where active=1 and  id_equipo in(" & str_equipos & ")) or " & _
                    " id in ( select id_documento from equ_trazabilidad where [id_documento.alquiler] in(" & a_int_idRegistro & ") and id_equipo in(" & str_equipos & ")  and id_documento>0 and active=1))   "
            End If
        End If

        If bus_catalogo.Visible Then
            If bus_catalogo.ValorSeleccionado <> "" Then
                ' A document matches if it holds an active item for a selected catalog entry and
                ' its parent document is this record.
                results &= " and (  id in ( select doc_itemdocumento.id_documento from doc_itemdocumento inner join doc_documento on doc_documento.id=doc_itemdocumento.id_documento " & _
                " where  doc_itemdocumento.active=1 and  doc_documento.id_documento in(" & a_int_idRegistro & ") and doc_itemdocumento.id_catalogo in(" & f_str_listaIds(bus_catalogo.ValorSeleccionado) & ")  and doc_itemdocumento.id_documento>0 and doc_itemdocumento.active=1))   "
            End If
        End If
        ' When the preference is 1 and no filter was applied, documents whose state code is CAN or
        ' CER are left out. Choosing any filter turns this off; for example, picking a state makes
        ' results differ from 1=1.
        If codigosDe = "1" AndAlso results = "1=1" Then
            results = results & " and  id_estadotipodocumento in ( select id from doc_estadotipodocumento where active=1 and estadotipodocumento_codigo not in( 'CAN','CER')) "
        End If

        Return results
    End Function
    ''' <summary>
    ''' Turns a comma-separated selection into a list of integers. Empty pieces are dropped, and any
    ''' other piece must parse as Long or the parse throws; for example, " 5, ,12" gives "5,12".
    ''' </summary>
    Private Function f_str_listaIds(ByVal p_str_valores As String) As String
        Dim lst_ids As New System.Collections.Generic.List(Of String)
        For Each str_valor As String In p_str_valores.Split(","c)
            If str_valor.Trim() <> "" Then
                lst_ids.Add(Long.Parse(str_valor.Trim(), System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", lst_ids)
    End Function
    ''' <summary>
    ''' Copies the rows of t_dv into a new table holding the fixed columns every grid uses plus the
    ''' requested ones. It then binds p_grv with a column generator built from that column list.
    ''' </summary>
    Private Sub s_enlazarDocs(ByVal p_grv As GridView, ByVal t_dv As DataView, ByVal p_str_columnas As String)
        Dim dtt_documentos As New DataTable
        Dim drw_fila As DataRow
        Dim a_arr_columnas() As String = p_str_columnas.Split(",")

        dtt_documentos.Columns.Add("id")
        dtt_documentos.Columns.Add("documento")
        dtt_documentos.Columns.Add("documento_todo")
        dtt_documentos.Columns.Add("numero")
        dtt_documentos.Columns.Add("lnk")
        For Each str_columna As String In a_arr_columnas
            ' Columns whose name contains total are typed Double so they hold numbers; all others
            ' are String.
            If str_columna.Contains("total") Then
                dtt_documentos.Columns.Add(str_columna, GetType(Double))
            Else
                dtt_documentos.Columns.Add(str_columna, GetType(String))
            End If

        Next


        For i As Integer = 0 To t_dv.Count - 1
            drw_fila = dtt_documentos.NewRow

            drw_fila("id") = t_dv(i)("id")
            drw_fila("numero") = t_dv(i)("numero")
            ' The prefix from Miscelanea.f_str_espacios(3) plus the name is cut to 50 characters
            ' overall; the untouched name stays in documento_todo.
            Dim str_documento As String = (Miscelanea.f_str_espacios(3) & t_dv(i)("documento"))
            drw_fila("documento_todo") = t_dv(i)("documento")
            If str_documento.Length > 50 Then
                str_documento = str_documento.Substring(0, 50)
            End If
            ' The form page is named after the enu_tipoDocumento member for the row's type, so
            ' each type links to doc_documento_ followed by that member name and .aspx.
            drw_fila("lnk") = "../../forms/doc/doc_documento_" & CType(CInt(t_dv(i)("id_tipoDocumento")), enu_tipoDocumento).ToString() & ".aspx?id=" & t_dv(i)("id")
            drw_fila("documento") = (str_documento)
            ' Replaces the plain number set above with prefix-number plus the poritems marker; for
            ' example, prefix OC, number 7 and poritems '*' give OC-7*.
            drw_fila("numero") = t_dv(i)("prefijo") & "-" & t_dv(i)("numero") & t_dv(i)("poritems")
            For Each str_columna As String In a_arr_columnas
                If str_columna = "doc_documento_fechaSugerida_fh" Or str_columna = "doc_documento_fechaCierre_ff" Then
                    ' The '' that stands for a 1900 date compares equal to Nothing in Visual
                    ' Basic, so that cell is left unset instead of failing the Date conversion; so is
                    ' an empty date (NULL, an open document).
                    If Not IsDBNull(t_dv(i)(str_columna)) AndAlso t_dv(i)(str_columna) <> Nothing Then
                        ' The text value is converted to Date and written back to the view row
                        ' before being copied into the new table.
                        Dim fecha As Date = CType(t_dv(i)(str_columna), Date)
                        t_dv(i)(str_columna) = fecha

                        drw_fila(str_columna) = t_dv(i)(str_columna)
                    End If
                Else
                    drw_fila(str_columna) = t_dv(i)(str_columna)
                End If
            Next
            dtt_documentos.Rows.Add(drw_fila)
        Next
        ' The generator is set before binding so the grid builds its columns from a_arr_columnas.
        p_grv.ColumnsGenerator = New GridViewMetaColumnGenerator(dtt_documentos, a_arr_columnas)
        p_grv.DataSource = dtt_documentos
        p_grv.DataBind()
    End Sub
    ''' <summary>
    ''' Builds a grid of the rental documents whose parent is this record, with the same fixed
    ''' columns as s_enlazarDocs plus alquiler_codigo.
    ''' </summary>
    Private Sub s_enlazarAlquiler(ByVal p_grv As GridView)
        Dim dtt_documentos As New DataTable
        Dim drw_fila As DataRow
        dtt_documentos.Columns.Add("id")
        dtt_documentos.Columns.Add("documento")
        dtt_documentos.Columns.Add("documento_todo")
        dtt_documentos.Columns.Add("alquiler_codigo")
        dtt_documentos.Columns.Add("numero")
        dtt_documentos.Columns.Add("lnk")
        Dim a_arr_columnas() As String = "fechaCompromiso_ff,ter_sucursal_sucursal,ter_tercero_tercero".Split(",")
        Dim dtt_alquiler As DataTable
        For Each str_columna As String In a_arr_columnas
            If str_columna.Contains("total") Then
                dtt_documentos.Columns.Add(str_columna, GetType(Double))
            Else
                dtt_documentos.Columns.Add(str_columna, GetType(String))
            End If
        Next
        ' The rental number is built in SQL as prefix-number. ter_sucursal_sucursal comes back
        ' empty, and ter_tercero_tercero carries the client id column.
        dtt_alquiler = capadatos.samm_datos.doc_documento_alquiler.f_dttdoc_documento_alquileres("doc_documento_alquiler_id_documento=" & a_int_idRegistro, "", "id,[documento.alquiler] as alquiler,doc_documento_alquiler_documento_codigo as alquiler_codigo, doc_documento_alquiler_prefijo +'-'+cast (doc_documento_alquiler_documento_numero as varchar(100)) as alquiler_numero, doc_documento_alquiler_fecha_fh as fechaCompromiso_ff,'' as ter_sucursal_sucursal,doc_documento_alquiler_id_tercero_cliente  as ter_tercero_tercero", web.f_str_empresaActual("equ_alquiler"))

        For Each drw_reg As DataRow In dtt_alquiler.Rows
            drw_fila = dtt_documentos.NewRow
            drw_fila("id") = drw_reg("id")
            drw_fila("documento") = drw_reg("alquiler")
            drw_fila("documento_todo") = drw_reg("alquiler")
            drw_fila("lnk") = "../../forms/doc/doc_documento_alquiler.aspx?id=" & drw_reg("id")
            drw_fila("numero") = drw_reg("alquiler_numero")

            For Each str_columna As String In a_arr_columnas
                drw_fila(str_columna) = drw_reg(str_columna)
            Next
            dtt_documentos.Rows.Add(drw_fila)
        Next
        p_grv.ColumnsGenerator = New GridViewMetaColumnGenerator(dtt_documentos, a_arr_columnas)
        p_grv.DataSource = dtt_documentos
        p_grv.DataBind()
    End Sub

    ''' <summary>
    ''' On postback, the item grid and message are hidden and the lists are rebuilt, so an earlier
    ''' item view does not stay on screen and selectGrilla's handlers exist when the click is
    ''' raised. The first load is left to s_enlazar.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack Then
            grd_items.Visible = False
            lbl_mensaje.Visible = False
            s_enlazarSubtipos()
        End If

    End Sub
    ''' <summary>
    ''' Same reload as the state and equipment filter handlers.
    ''' </summary>
    Protected Sub bus_catalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_catalogo.seleccionar
        s_enlazarSubtipos()
    End Sub
End Class
End Namespace
