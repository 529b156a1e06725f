' Builds a grid that lists the documents generated from the current document, down to three
' levels, with a link and a short summary for each, and a checkbox list that shows or hides closed
' ("CER") and cancelled ("CAN") documents. s_enlazar fills the two checkboxes and calls
' s_enlazarSubtipos for a positive record id. That method queries the first-level documents,
' expands each into its children and grandchildren, filters the rows by status using saved
' preferences, adds display columns and binds the grid. f_str_filtroControles re-ticks the
' checkboxes from the page-specific preference and reports whether the global preference asks for
' closed or cancelled rows. The checkbox event saves the selection under the page-specific key and
' rebinds.
Imports System.Web
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ort_int_seguimiento
    Inherits Componente


    ''' <summary>
    ''' Holds the flattened document tree. s_enlazarSubtipos replaces it several times, and its
    ''' final value is the DataSource of grd_items.
    ''' </summary>
    Private m_dtt_documentos As Data.DataTable = Nothing
    Private m_dtt_documentos_ot As Data.DataTable = Nothing
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)

        ' Items are added in a fixed order so each value equals its index: "0" is cancelled at
        ' index 0 and "1" is closed at index 1. f_str_filtroControles depends on this when it
        ' selects items with Items(CInt(valor)).
        chbValores.Items.Clear()
        Dim int_itemCancelado As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "cancelado"), CStr(0))
        chbValores.Items.Add(int_itemCancelado)
        int_itemCancelado = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "cerrado"), CStr(1))
        chbValores.Items.Add(int_itemCancelado)

        lbl_documento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_generados")

        ' The base call runs before the a_int_idRegistro check below, and the tree is built only
        ' when that id is positive.
        MyBase.s_enlazar(p_id)

        Dim obj_documento As New capadatos.samm_datos.doc_documento(p_id, web.f_int_usuarioActual())

        If a_int_idRegistro > 0 Then
            s_enlazarSubtipos()
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds m_dtt_documentos from scratch and binds it, so calling it again (as the checkbox
    ''' event does) replaces the grid's contents. Level-1 rows come from two queries. The first
    ''' returns documents whose id_documento is this record. The second returns documents holding
    ''' items that point at this record's items, excluding those already parented by it.
    ''' </summary>
    Private Sub s_enlazarSubtipos()

        Dim temporal As New Data.DataTable
        temporal.Columns.Add("id", GetType(Int32))
        temporal.Columns.Add("tipo", GetType(String))

        'Esta porcion es para traer los documentos del mismo nivel
        m_dtt_documentos = capadatos.samm_datos.doc_documento.f_dttdoc_documentos(" id_documento>0 and id_documento=" & CStr(a_int_idRegistro), "id_subtipoDocumento", f_str_columnasTotal() & ", '' as porItems", web.f_str_empresaActual("doc_documento"))

        ' The literal porItems column ('' or '*') marks which query a row came from. Merge appends
        ' the item-linked documents to the same-level ones.
        m_dtt_documentos.Merge(capadatos.samm_datos.doc_documento.f_dttdoc_documentos(" id>0 and  id in (select id_documento from doc_itemdocumento where active=1 and id_itemdocumento in (select id from doc_itemdocumento where active=1 and id_documento=" & CStr(a_int_idRegistro) & ")) and id_documento<>" & CStr(a_int_idRegistro), "id_subtipoDocumento", f_str_columnasTotal() & ", '*' as poritems", web.f_str_empresaActual("doc_documento")))

        ' The marker is dropped after the merge, so the later Clone and ItemArray copies carry the
        ' same column set as the level-2 and level-3 tables, which also drop it.
        m_dtt_documentos.Columns.Remove("porItems")

        'Ejemplo para 3000-1-1-1
        Dim m_nivel_2 As New Data.DataTable
        Dim m_nivel_3 As Data.DataTable = Nothing

        ' final and temp share the schema but start empty. Rows are copied into final through
        ' ItemArray, which takes values and does not attach the original DataRow.
        Dim final As Data.DataTable = m_dtt_documentos.Clone
        Dim temp As Data.DataTable = m_dtt_documentos.Clone
        ' The order is depth-first: each level-1 row is added, then each of its children, each
        ' child followed by its own children. Every parent therefore sits directly above its
        ' descendants in the grid.
        For Each registro As Data.DataRow In m_dtt_documentos.Rows

            Dim id_sup As Integer = 0


            id_sup = Convert.ToInt32(registro("id"))

            'Esto es para pasarle de una vez la info del nivel 1
            final.Rows.Add(registro.ItemArray)

            'Esta porcion es para traer los documentos de tercer nivel 3000-1-1-1
            m_nivel_2 = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("  id_documento = " & CStr(id_sup) & " and id <> " & CStr(id_sup), "id_subtipoDocumento", f_str_columnasTotal() & ", '*' as poritems", web.f_str_empresaActual("doc_documento"))
            m_nivel_2.Columns.Remove("poritems")

            For Each registro2 As Data.DataRow In m_nivel_2.Rows
                'Esto es para pasarle de una vez la info del nivel2
                registro2("prefijo") = ">" & registro2("prefijo")
                final.Rows.Add(registro2.ItemArray)

                'Para el nivel 3

                m_nivel_3 = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("  id_documento = " & registro2("id") & " and id <>" & registro2("id"), "id_subtipoDocumento", f_str_columnasTotal() & ", '*' as poritems", web.f_str_empresaActual("doc_documento"))
                m_nivel_3.Columns.Remove("poritems")
                For Each registro3 As Data.DataRow In m_nivel_3.Rows
                    'Esto es para pasarle de una vez la info del nivel3
                    registro3("prefijo") = ">>" & registro3("prefijo")
                    final.Rows.Add(registro3.ItemArray)
                Next
            Next
        Next


        m_dtt_documentos = final


        ' The filter branch runs only when the global preference (key without page suffix) holds
        ' "0" or "1". Otherwise the else branch drops every CER and CAN row.
        If f_str_filtroControles() <> "" Then
            ' The page name is the last URL segment up to its first dot, for example
            ' "/a/b/pagina.aspx" gives "pagina". That name suffixes the preference key.
            Dim partes As String() = HttpContext.Current.Request.Url.AbsolutePath.Split("/")
            Dim tem As String() = partes(partes.Length - 1).Split(".")
            Dim valoresComoLista As String() = web.f_str_leerPreferencia(samm_logica.enu_preferencias.pre_tercero_filtrovisualizado.ToString & "_" & tem(0)).Split(",")
            Dim dtt_resultados = m_dtt_documentos.Clone
            For Each registro As Data.DataRow In m_dtt_documentos.Rows

                If registro("doc_estadoTipoDocumento_estadoTipoDocumento_codigo") <> "CER" And registro("doc_estadoTipoDocumento_estadoTipoDocumento_codigo") <> "CAN" Then
                    'NO hay filtro establecido que borre esos registros valor predeterminado 
                    dtt_resultados.Rows.Add(registro.ItemArray)

                Else
                    'hay filtro elimar resultados de los que representa
                    If valoresComoLista.Length > 1 Then
                        For Each valor As String In valoresComoLista
                            If valor = "1" Then
                                If registro("doc_estadoTipoDocumento_estadoTipoDocumento_codigo") = "CER" Then
                                    dtt_resultados.Rows.Add(registro.ItemArray)
                                End If
                            End If

                            If valor = "0" Then
                                If registro("doc_estadoTipoDocumento_estadoTipoDocumento_codigo") = "CAN" Then
                                    dtt_resultados.Rows.Add(registro.ItemArray)
                                End If
                            End If
                        Next
                    End If

                End If
            Next
            m_dtt_documentos = dtt_resultados
        Else

            ' Select returns the DataRow objects of the old table, so their ItemArray is copied
            ' into a fresh Clone before m_dtt_documentos is reassigned.
            Dim cancelados = m_dtt_documentos.Select("doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN'")
            m_dtt_documentos = m_dtt_documentos.Clone
            For Each registro In cancelados
                m_dtt_documentos.Rows.Add(registro.ItemArray)
            Next
        End If


        'Agrega la posiblidad de agregar tooltip completo
        m_dtt_documentos.Columns.Add("informacion", GetType(String))

        ' prefi holds "prefijo-numero" for display, and lnk holds the form URL. Both are filled in
        ' the loop below.
        m_dtt_documentos.Columns.Add("prefi", GetType(String))
        m_dtt_documentos.Columns.Add("lnk", GetType(String))

        ' An empty result shows a message naming the source document by prefix and number, loaded
        ' again from a_int_idRegistro.
        If m_dtt_documentos.Rows.Count = 0 Then

            Dim doc_bandera = New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual())
            lbl_descripcion.Visible = True
            lbl_descripcion.Text = "Aún no se han generado documentos a partir del documento " & doc_bandera.a_str_prefijo & "-" & doc_bandera.a_int_documento_numero

        Else
            lbl_descripcion.Visible = False
            lbl_descripcion.Text = ""
        End If


        For Each registro As Data.DataRow In m_dtt_documentos.Rows
            ' The id_tipoDocumento value is cast to enu_tipoDocumento, and its member name picks
            ' the form page, so the link reads doc_documento_<member name>.aspx?id=<id>.
            registro.Item("lnk") = "../../forms/doc/doc_documento_" & CType(registro.Item("id_tipoDocumento"), samm_logica.enu_tipoDocumento).ToString & ".aspx?id=" & registro.Item("id")
            'Datos para la presentación de la información adicional
            'Trae la información del último comentario para el subtipo 4 (comentario)
            If registro.Item("id_subtipodocumento") = samm_logica.enu_tipoDocumento.doc_comentario Then
                ' The "top 1" column expression asks for a single comment. The loop assigns
                ' informacion for each returned row, so the last one read is kept.
                Dim dtt_comentario = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("id_documento = " & registro.Item("id"), "", "top 1 documentoComentario ", web.f_str_empresaActual())
                If dtt_comentario.Rows.Count > 0 Then
                    For Each registroComentario As Data.DataRow In dtt_comentario.Rows
                        registro.Item("informacion") = "Último comentario: " & registroComentario.Item("documentoComentario")
                    Next
                Else
                    registro.Item("informacion") = ""
                End If

                'Trae la información de las Ot mas recientes para los documentos de inventarios : Tipo de Servicio
            ElseIf registro.Item("id_subtipodocumento") = samm_logica.enu_tipoDocumento.doc_OT Then
                ' When several rows return, each overwrites informacion, and the last
                ' motivoServicio is shown.
                Dim dtt_documentos_Ot = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes("id =" & registro.Item("id"), "", "motivoServicio", web.f_str_empresaActual())
                If dtt_documentos_Ot.Rows.Count > 0 Then
                    For Each registro2 As Data.DataRow In dtt_documentos_Ot.Rows
                        registro.Item("informacion") = "Tipo de Servicio: " & registro2.Item("motivoServicio")
                    Next
                Else
                    registro.Item("informacion") = ""
                End If

            ElseIf registro.Item("id_subtipodocumento") = samm_logica.enu_tipoDocumento.doc_inventario Then
                ' The summed cantidadEjecutado across the document's items is shown as the
                ' delivered quantity.
                Dim dtt_itemdocumentos As Data.DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento =" & registro.Item("id"), " cantidad", "sum(cantidadEjecutado) as cantidad", web.f_str_empresaActual())

                If dtt_itemdocumentos.Rows.Count > 0 Then
                    For Each registro2 As Data.DataRow In dtt_itemdocumentos.Rows
                        registro.Item("informacion") = "Elementos entregados: " & registro2.Item("cantidad")
                    Next
                Else
                    registro.Item("informacion") = ""
                End If

            ElseIf registro.Item("id_subtipodocumento") = samm_logica.enu_tipoDocumento.doc_traslado Then
                ' Each item's warehouse is queried, but dtt_bodega is overwritten each time, so
                ' only the last item's warehouse is shown. With no items, informacion stays
                ' DBNull.
                Dim dtt_itemdocumentos As Data.DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento =" & registro.Item("id"), "", "id_bodega", web.f_str_empresaActual())
                Dim dtt_bodega As Data.DataTable = Nothing

                If dtt_itemdocumentos.Rows.Count > 0 Then
                    For Each reg2 As Data.DataRow In dtt_itemdocumentos.Rows
                        dtt_bodega = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas("id =" & reg2("id_bodega"), "", "bodega", web.f_str_empresaActual())
                    Next

                    If dtt_bodega.Rows.Count > 0 Then
                        For Each reg3 As Data.DataRow In dtt_bodega.Rows

                            registro.Item("informacion") = " Bodega : " & reg3("bodega")

                        Next
                    End If
                End If

            ElseIf registro.Item("id_subtipodocumento") = samm_logica.enu_tipoDocumento.doc_modulo_financiero AndAlso Not IsDBNull(registro.Item("id_tercero_proveedor")) Then

                ' This branch is taken only when id_tercero_proveedor is not null. The supplier's
                ' tercero name becomes the summary.
                Dim dtt_proveedor = capadatos.samm_datos.ter_tercero.f_dttter_terceros("id =" & registro.Item("id_tercero_proveedor"), "", "tercero", web.f_str_empresaActual())
                If dtt_proveedor.Rows.Count > 0 Then
                    For Each reg_prov As Data.DataRow In dtt_proveedor.Rows
                        registro.Item("informacion") = "Proveedor: " & reg_prov("tercero")
                    Next

                End If
            End If


            ' A missing priority code defaults to "BAJA", so ChooseImage always receives a code
            ' and the low-priority icon is used.
            If IsDBNull(registro.Item("doc_prioridadDocumento_prioridadDocumento_codigo")) Then registro.Item("doc_prioridadDocumento_prioridadDocumento_codigo") = "BAJA"
            ' Nested rows keep their ">" markers here, for example ">OT" and 15 give ">OT-15".
            registro.Item("prefi") = registro.Item("prefijo") & "-" & registro.Item("numero")

        Next

        ' Headers are set by position, so grd_items must define at least nine columns in this
        ' order.
        grd_items.Columns(0).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_documento_numero")
        grd_items.Columns(1).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_tarifa_prioridad")
        grd_items.Columns(2).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_fecha_fh")
        grd_items.Columns(3).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "subtipo")
        grd_items.Columns(4).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_estadotipodocumento_estadotipodocumento")
        grd_items.Columns(5).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_fechacierre_ff")
        grd_items.Columns(6).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "dis_obra_catalogo_total")
        grd_items.Columns(7).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_costo")
        grd_items.Columns(8).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_controles", "informacion")


        ' Binding happens on every rebuild, including the one triggered by the checkbox event.
        grd_items.DataSource = m_dtt_documentos
        grd_items.DataBind()

    End Sub
    ''' <summary>
    ''' Maps a priority code to its icon path. "ALTA" and "MEDIA" get their own icons, and any other
    ''' value, including "BAJA", gets the BAJA icon.
    ''' </summary>
    Protected Function ChooseImage(ByVal url As String) As String

        ChooseImage = "../../images/iconos/BAJA.gif"
        If Not IsDBNull(url) Then

            If url = "ALTA" Then
                ChooseImage = "../../images/iconos/ALTA.gif"
            ElseIf url = "BAJA" Then
                ChooseImage = "../../images/iconos/BAJA.gif"
            ElseIf url = "MEDIA" Then
                ChooseImage = "../../images/iconos/MEDIA.gif"

            End If

        End If

    End Function
    ''' <summary>
    ''' Merges DataAgregacion into Datainicio and returns that same instance, so the first argument
    ''' is changed in place.
    ''' </summary>
    Public Function f_dataTable(Datainicio As Data.DataTable, DataAgregacion As Data.DataTable) As Data.DataTable

        Datainicio.Merge(DataAgregacion)
        Return Datainicio

    End Function

    ''' <summary>
    ''' The select list shared by every document query. Several columns are aliased, such as
    ''' documento_numero as numero and fecha_fh as doc_documento_fecha_fh, and the rest of this
    ''' control reads the rows by those names. Callers append the porItems literal column to it.
    ''' </summary>
    Private Function f_str_columnasTotal() As String

        Return "id,documento,prefijo,documento_numero as numero,id_subtipodocumento,doc_subtipoDocumento_subtipoDocumento as subtipo,doc_prioridaddocumento_prioridaddocumento,doc_estadoTipoDocumento_estadoTipoDocumento,fecha_fh as doc_documento_fecha_fh,fechaCierre_ff as doc_documento_fechaCierre_ff ,doc_subtipoDocumento_id_tipodocumento as id_tipoDocumento,ter_tercero_cliente_tercero as ter_tercero_tercero,documento_codigo as doc_documento_documento_codigo, doc_estadoTipoDocumento_estadoTipoDocumento_codigo,totalplaneado as doc_documento_totalplaneado,subtotalplaneado as doc_documento_subtotalplaneado,total,costo,doc_prioridadDocumento_prioridadDocumento_codigo, id_moneda,id_tercero_proveedor"

    End Function

    ''' <summary>
    ''' Has a side effect: it ticks chbValores from the page-specific preference. Its return value
    ''' depends only on the global preference. The result is an " or ..." condition string that is
    ''' empty when that preference holds neither "0" nor "1"; s_enlazarSubtipos uses only its
    ''' emptiness.
    ''' </summary>
    Private Function f_str_filtroControles() As String
        'Revisa si hay filtro sobre incluir o no los documentos ejecutados o en proceso
        Dim partes As String() = HttpContext.Current.Request.Url.AbsolutePath.Split("/")
        Dim tem As String() = partes(partes.Length - 1).Split(".")
        Dim ename As String = samm_logica.enu_preferencias.pre_tercero_filtrovisualizado.ToString & "_" & tem(0)

        Dim contador As Integer = 0
        Dim valoresComoLista As String() = web.f_str_leerPreferencia(ename).Split(",")
        Dim datos As String() = web.f_str_leerPreferencia(samm_logica.enu_preferencias.pre_tercero_filtrovisualizado.ToString).Split(",")


        For Each valor As String In valoresComoLista

            'Esta carga los item selecionados del checboxlist para que seas recordados
            If valor <> "" Then
                ' Each non-empty saved value is used as an item index, for example ",0,1" ticks
                ' both boxes. This relies on the value/index match set in s_enlazar.
                chbValores.Items(CInt(valor)).Selected = True
                contador += 1
            End If
        Next

        Dim filtro As String = ""


        'para traer los documentos Pendientes y ejecutados
        Dim estados As String() = web.f_str_leerPreferencia(samm_logica.enu_preferencias.pre_documento_filtro.ToString).Split(",")


        ' One clause is appended per occurrence. "1" adds the CER clause and "0" adds the CAN
        ' clause, each beginning with "or".
        For Each valor As String In datos
            'Estos filtros se usa para la tabla temporal traer los documentos para que sea mas rapida la consulta
            If valor = "1" Then
                filtro &= "or  doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'CER' "
            End If
            If valor = "0" Then
                filtro &= "or doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'CAN' "
            End If

        Next

        Return filtro

    End Function
    ''' <summary>
    ''' Saves the current checkbox state and rebuilds the grid at once.
    ''' </summary>
    Protected Sub chbValores_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chbValores.SelectedIndexChanged


        Dim valoresSeleccionados As String = ""
        For Each item As ListItem In chbValores.Items

            If item.Selected Then
                ' A comma is prepended to each selected value, so ticking both boxes gives ",0,1".
                ' The filter's length > 1 test expects this leading empty entry.
                valoresSeleccionados &= "," & item.Value
            End If
        Next

        Dim partes As String() = HttpContext.Current.Request.Url.AbsolutePath.Split("/")
        Dim tem As String() = partes(partes.Length - 1).Split(".")

        ' Only the page-specific key is written here. The global key that decides whether the
        ' filter branch runs is left unchanged.
        web.s_guardarPreferencia(samm_logica.enu_preferencias.pre_tercero_filtrovisualizado.ToString & "_" & tem(0), valoresSeleccionados)
        ' The session's "preferencias" entry is cleared before the rebind, which reads the
        ' preference back through f_str_leerPreferencia.
        Page.Session("preferencias") = Nothing
        s_enlazarSubtipos()
    End Sub
End Class
End Namespace
