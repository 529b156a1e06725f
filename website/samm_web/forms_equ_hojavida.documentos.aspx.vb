' Lists the documents tied to one entity and prepares them for a grid: a_str_tipo_parametro
' chooses how the entity is matched ("e" by id_equipo, "s" by id_sucursal, "t" by a client tercero
' id), and a_str_id_parametro supplies its id. f_dtt_filtrarDocumentosDoc picks a data-layer query
' by the document type number in a_int_id_tipoDocumento and passes it a filter from
' f_str_crearFiltroTabDocumentos, which reads the page's date, subtype, state and type-specific
' controls. The returned table then goes through s_crearColumnasNulas and s_crearLink and has its
' trabajos text shortened before binding. The grid's row handler turns a click anywhere on a row
' into a Select postback.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Globalization
Imports System.Web
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_equ_hojavida
    Inherits FormularioASPX
    ''' <summary>
    ''' Read-only normalisation of the stored id for SQL text concatenation: the getter returns
    ''' either a plain invariant-culture integer literal or the text NULL, never the raw value.
    ''' Example: " 42 " trims and parses to "42"; "abc", "" or Nothing give "NULL", and in SQL a
    ''' comparison such as id_equipo = NULL is never true, so no rows match.
    ''' </summary>
    Private Property a_str_id_parametro As String
        Get
            If String.IsNullOrEmpty(a_str_id_parametroValor) Then
                Return "NULL"
            End If
            Dim a_lng_id As Long
            ' Trim first because TryParse with NumberStyles.Integer would still accept surrounding
            ' spaces, but the trimmed form keeps the intent explicit; values beyond the Long range
            ' fail TryParse and fall through to "NULL".
            If Long.TryParse(a_str_id_parametroValor.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, a_lng_id) Then
                Return a_lng_id.ToString(CultureInfo.InvariantCulture)
            End If
            Return "NULL"
        End Get
        Set(value As String)
            ' The setter keeps the raw text; validation happens on every read, so the backing
            ' field may hold anything.
            a_str_id_parametroValor = value
        End Set
    End Property

    ''' <summary>
    ''' Turns a comma-separated list into a SQL IN list holding only parseable Long values, dropping
    ''' everything else. Example: "3, x ,5" becomes "3,5"; "x,y" or "" (Split yields one empty item)
    ''' gives "NULL", so the caller's "in (NULL)" matches nothing.
    ''' </summary>
    Private Function f_str_listaNumerica(ByVal p_str_lista As String) As String
        Dim a_lst_valores As New List(Of String)
        For Each a_str_valor As String In p_str_lista.Split(","c)
            Dim a_lng_valor As Long
            If Long.TryParse(a_str_valor.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, a_lng_valor) Then
                a_lst_valores.Add(a_lng_valor.ToString(CultureInfo.InvariantCulture))
            End If
        Next
        If a_lst_valores.Count = 0 Then
            Return "NULL"
        End If
        Return String.Join(",", a_lst_valores)
    End Function

    ''' <summary>
    ''' Runs one query, chosen by entity kind and document type, and returns a table shaped for the
    ''' grid with pref, numero, Fecha, Estado, Prioridad, link, prefijo_txt and trabajos columns
    ''' present.
    ''' </summary>
    Public Function f_dtt_filtrarDocumentosDoc() As DataTable
        Dim a_dtt_documentos As DataTable
        ' Column template shared by the typed queries; "campoTipoDocumento" is a placeholder
        ' replaced per type, so for "ot" the first alias becomes doc_documento_ot_prefijo as pref.
        Dim a_str_camposMostrar As String = "id,doc_documento_campoTipoDocumento_prefijo as pref,doc_documento_campoTipoDocumento_documento_numero as numero,doc_documento_campoTipoDocumento_fecha_fh as Fecha,doc_documento_campoTipoDocumento_doc_estadoTipoDocumento_estadoTipoDocumento as Estado ,doc_documento_campoTipoDocumento_doc_prioridadDocumento_prioridadDocumento as Prioridad,doc_documento_campoTipoDocumento_total as Total ,multiempresa"

        ' a_str_tipo_parametro must be "e", "s" or "t"; any other value leaves a_dtt_documentos
        ' unassigned and the call at the end of the selects then works on Nothing.
        Select Case a_str_tipo_parametro
            Case "e"
                ' Under "e" only types 1, 2, 3, 4 and 7 have their own query; 5, 6, 8 and anything
                ' else fall to the general document list in Case Else.
                Select Case a_int_id_tipoDocumento
                    Case 1
                        a_dtt_documentos = doc_documento_solicitud.f_dttdoc_documento_solicitudes(f_str_crearFiltroTabDocumentos("solicitud") & " and id_equipo = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "solicitud") & " ,ort_departamentoSolicitud_departamentoSolicitud, '' as trabajos", "")
                    Case 2
                        a_dtt_documentos = doc_documento_ot.f_dttdoc_documento_otes(f_str_crearFiltroTabDocumentos("ot") & " and id_equipo = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "ot") & " ,ort_departamentoSolicitud_departamentoSolicitud,id_tipoServicio,trabajos", "")
                    Case 3
                        ' Requisitions are matched to equipment through the OT they reference: the
                        ' subquery reads id_equipo from [doc_documento.ot] using
                        ' doc_documento_requisicion_id_documento.
                        a_dtt_documentos = doc_documento_requisicion.f_dttdoc_documento_requisiciones(f_str_crearFiltroTabDocumentos("requisicion") & " and (select id_equipo from [doc_documento.ot] where id = doc_documento_requisicion_id_documento ) = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "requisicion") & ",[documento.requisicion] as requisiscion , '' as trabajos", "")
                    Case 4
                        a_dtt_documentos = doc_documento_cotizacion.f_dttdoc_documento_cotizaciones(f_str_crearFiltroTabDocumentos("cotizacion") & " and id_equipo = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "cotizacion") & ",[documento.cotizacion],seg_usuario_asesor_usuario,doc_documento_cotizacion_totalPlaneado, '' as trabajos", "")
                    Case 7
                        ' Purchase orders use the same parent-OT subquery as requisitions to reach
                        ' the equipment id.
                        a_dtt_documentos = doc_documento_ordenCompra.f_dttdoc_documento_ordenCompras(f_str_crearFiltroTabDocumentos("ordencompra") & " and (select id_equipo from [doc_documento.ot] where id = doc_documento_ordencompra_id_documento ) = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "ordencompra") & ",[documento.ordencompra],doc_documento_ordencompra_total, '' as trabajos", "")
                    Case Else
                        ' The general list uses f_str_crearFiltroTabDocumentos("doc"), whose
                        ' result already restricts ids to the entity, so no extra id clause is
                        ' appended here; it also returns doc_subtipodocumento_id_tipodocumento,
                        ' which s_crearLink needs for "ninguno".
                        a_dtt_documentos = doc_documento.f_dttdoc_documentos(f_str_crearFiltroTabDocumentos("doc"), "", "id,documento,prefijo as pref,documento_numero as numero,doc_subtipoDocumento_subtipodocumento as subtipo,total,doc_subtipodocumento_id_tipodocumento,fecha_fh as Fecha,doc_prioridadDocumento_prioridadDocumento as Prioridad,doc_estadoTipoDocumento_estadoTipoDocumento as Estado, '' as trabajos", "")
                End Select
            Case "s"
                Select Case a_int_id_tipoDocumento
                    Case 1
                        a_dtt_documentos = doc_documento_solicitud.f_dttdoc_documento_solicitudes(f_str_crearFiltroTabDocumentos("solicitud") & " and id_sucursal = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "solicitud") & " ,ort_departamentoSolicitud_departamentoSolicitud, '' as trabajos", "")
                    Case 2
                        a_dtt_documentos = doc_documento_ot.f_dttdoc_documento_otes(f_str_crearFiltroTabDocumentos("ot") & " and id_sucursal = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "ot") & " ,ort_departamentoSolicitud_departamentoSolicitud,id_tipoServicio, trabajos", "")
                    Case 3
                        ' Under "s" requisitions match id_sucursal directly, unlike the "e"
                        ' branch, which goes through the parent OT.
                        a_dtt_documentos = doc_documento_requisicion.f_dttdoc_documento_requisiciones(f_str_crearFiltroTabDocumentos("requisicion") & " and id_sucursal = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "requisicion") & ",[documento.requisicion], '' as trabajos", "")
                    Case 4
                        a_dtt_documentos = doc_documento_cotizacion.f_dttdoc_documento_cotizaciones(f_str_crearFiltroTabDocumentos("cotizacion") & " and id_sucursal = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "cotizacion") & ",[documento.cotizacion],seg_usuario_asesor_usuario,doc_documento_cotizacion_totalPlaneado, '' as trabajos", "")
                    Case 5
                        a_dtt_documentos = doc_documento_entrada.f_dttdoc_documento_entradas(f_str_crearFiltroTabDocumentos("entrada") & " and id_sucursal = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "entrada") & ",[documento.entrada], '' as trabajos", "")
                    Case 6
                        a_dtt_documentos = doc_documento_salida.f_dttdoc_documento_salidas(f_str_crearFiltroTabDocumentos("salida") & " and id_sucursal = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "salida") & ",[documento.salida], '' as trabajos", "")
                    Case 7
                        ' Purchase orders and transfers (case 8) reach the branch through the
                        ' parent OT's id_sucursal via a subquery on their id_documento column.
                        a_dtt_documentos = doc_documento_ordenCompra.f_dttdoc_documento_ordenCompras(f_str_crearFiltroTabDocumentos("ordencompra") & " and (select id_sucursal from [doc_documento.ot] where id = doc_documento_ordencompra_id_documento ) =" & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "ordencompra") & ",[documento.ordencompra],doc_documento_ordencompra_total, '' as trabajos", "")
                    Case 8
                        a_dtt_documentos = doc_documento_traslado.f_dttdoc_documento_traslados(f_str_crearFiltroTabDocumentos("traslado") & " and (select id_sucursal from [doc_documento.ot] where id = doc_documento_traslado_id_documento ) =" & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "traslado") & ",[documento.traslado], '' as trabajos", "")
                    Case Else
                        a_dtt_documentos = doc_documento.f_dttdoc_documentos(f_str_crearFiltroTabDocumentos("doc"), "", "id,documento,prefijo as pref,documento_numero as numero,doc_subtipoDocumento_subtipodocumento as subtipo,total,doc_subtipodocumento_id_tipodocumento,fecha_fh as Fecha,doc_prioridadDocumento_prioridadDocumento as Prioridad,doc_estadoTipoDocumento_estadoTipoDocumento as Estado, '' as trabajos", "")
                End Select
            Case "t"
                Select Case a_int_id_tipoDocumento
                    Case 1
                        ' Under "t" every typed query filters on its own
                        ' doc_documento_<type>_id_tercero_cliente column.
                        a_dtt_documentos = doc_documento_solicitud.f_dttdoc_documento_solicitudes(f_str_crearFiltroTabDocumentos("solicitud") & " and doc_documento_solicitud_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "solicitud") & " ,ort_departamentoSolicitud_departamentoSolicitud, '' as trabajos", "")
                    Case 2
                        a_dtt_documentos = doc_documento_ot.f_dttdoc_documento_otes(f_str_crearFiltroTabDocumentos("ot") & " and doc_documento_ot_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "ot") & " ,ort_departamentoSolicitud_departamentoSolicitud,id_tipoServicio,trabajos", "")
                    Case 3
                        a_dtt_documentos = doc_documento_requisicion.f_dttdoc_documento_requisiciones(f_str_crearFiltroTabDocumentos("requisicion") & " and doc_documento_requisicion_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "requisicion") & ",[documento.requisicion], '' as trabajos", "")
                    Case 4
                        a_dtt_documentos = doc_documento_cotizacion.f_dttdoc_documento_cotizaciones(f_str_crearFiltroTabDocumentos("cotizacion") & " and doc_documento_cotizacion_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "cotizacion") & ",[documento.cotizacion],seg_usuario_asesor_usuario,doc_documento_cotizacion_totalPlaneado, '' as trabajos", "")
                    Case 5
                        a_dtt_documentos = doc_documento_entrada.f_dttdoc_documento_entradas(f_str_crearFiltroTabDocumentos("entrada") & " and doc_documento_entrada_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "entrada") & ",[documento.entrada], '' as trabajos", "")
                    Case 6
                        a_dtt_documentos = doc_documento_salida.f_dttdoc_documento_salidas(f_str_crearFiltroTabDocumentos("salida") & " and doc_documento_salida_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "salida") & ",[documento.salida], '' as trabajos", "")
                    Case 7
                        a_dtt_documentos = doc_documento_ordenCompra.f_dttdoc_documento_ordenCompras(f_str_crearFiltroTabDocumentos("ordencompra") & " and doc_documento_ordencompra_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "ordencompra") & ",[documento.ordencompra],doc_documento_ordencompra_total, '' as trabajos", "")
                    Case 8
                        a_dtt_documentos = doc_documento_traslado.f_dttdoc_documento_traslados(f_str_crearFiltroTabDocumentos("traslado") & " and doc_documento_traslado_id_tercero_cliente = " & a_str_id_parametro, "", a_str_camposMostrar.Replace("campoTipoDocumento", "traslado") & ",[documento.traslado], '' as trabajos", "")
                    Case Else
                        a_dtt_documentos = doc_documento.f_dttdoc_documentos(f_str_crearFiltroTabDocumentos("doc"), "", "id,documento,prefijo as pref,documento_numero as numero,doc_subtipoDocumento_subtipodocumento as subtipo,total,doc_subtipodocumento_id_tipodocumento,fecha_fh as Fecha,doc_prioridadDocumento_prioridadDocumento as Prioridad,doc_estadoTipoDocumento_estadoTipoDocumento as Estado, '' as trabajos", "")
                End Select
        End Select

        ' Every branch selects a trabajos column, and this call adds any other column the grid
        ' expects, so later code and binding can read them by name.
        s_crearColumnasNulas(a_dtt_documentos)
        ' The link page is chosen from the requested type, not from each row; the general list
        ' ("ninguno") is the only case that looks at each row's own type.
        Select Case a_int_id_tipoDocumento
            Case 1
                s_crearLink(a_dtt_documentos, "solicitud")
            Case 2
                s_crearLink(a_dtt_documentos, "ot")
            Case 3
                s_crearLink(a_dtt_documentos, "requisicion")
            Case 4
                s_crearLink(a_dtt_documentos, "cotizacion")
            Case 5
                s_crearLink(a_dtt_documentos, "entrada")
            Case 6
                s_crearLink(a_dtt_documentos, "salida")
            Case 7
                s_crearLink(a_dtt_documentos, "ordenCompra")
            Case 8
                s_crearLink(a_dtt_documentos, "traslado")
            Case Else
                s_crearLink(a_dtt_documentos, "ninguno")
        End Select

        ' Replaces each row's trabajos value with Miscelanea.f_str_textoLargoCompleto applied to
        ' it with a limit of 37, the value held in a_int_tamanoMaximoTrabajos.
        If a_dtt_documentos.Rows.Count > 0 Then
            Dim a_int_tamanoMaximoTrabajos As Integer = 37
            For i = 0 To a_dtt_documentos.Rows.Count - 1
                a_dtt_documentos.Rows(i)("trabajos") = Miscelanea.f_str_textoLargoCompleto(a_dtt_documentos.Rows(i)("trabajos"), a_int_tamanoMaximoTrabajos)
            Next
        End If

        Return a_dtt_documentos
    End Function
    ''' <summary>
    ''' Adds, as string columns holding DBNull, each name from the fixed list that the table lacks;
    ''' column names are compared with exact, case-sensitive string equality, so a column differing
    ''' only in case gets a second one added.
    ''' </summary>
    Public Sub s_crearColumnasNulas(ByRef p_dtt_resultados As DataTable)
        Dim a_ltr_camposnecesarios() As String = Split("id,pref,numero,Fecha,Estado,Prioridad,Total,multiempresa,ort_departamentoSolicitud_departamentoSolicitud,id_tipoServicio,requisiscion,documento.cotizacion,seg_usuario_asesor_usuario,doc_documento_cotizacion_totalPlaneado,documento.ordencompra,doc_documento_ordencompra_total,subtipo,documento.entrada,documento.salida", ",")
        Dim a_bol_crearColumna As Boolean = True
        For i = 0 To a_ltr_camposnecesarios.Length - 1
            a_bol_crearColumna = True
            For Each a_col_columnas As DataColumn In p_dtt_resultados.Columns
                If a_col_columnas.ColumnName.ToString = a_ltr_camposnecesarios(i) Then
                    a_bol_crearColumna = False
                End If
            Next
            If a_bol_crearColumna Then
                p_dtt_resultados.Columns.Add(a_ltr_camposnecesarios(i))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds prefijo_txt ("pref - numero", e.g. "OT" and 12 give "OT - 12") and an app-relative link
    ''' to the document's form; it must run once per table, since adding the same column name a
    ''' second time throws.
    ''' </summary>
    Public Sub s_crearLink(ByRef p_dtt_resultados As DataTable, ByVal p_str_tipoDoc As String)
        p_dtt_resultados.Columns.Add("prefijo_txt")
        p_dtt_resultados.Columns.Add("link")
        Dim a_str_idSubtipo As String = ""
        ' For the mixed list the page comes from the row's doc_subtipodocumento_id_tipodocumento,
        ' e.g. "7" with id 15 gives ~/forms/doc/doc_documento_ordenCompra.aspx?id=15; values
        ' outside 1 to 8 leave link as DBNull.
        If p_str_tipoDoc = "ninguno" Then
            For Each a_row_elementos As DataRow In p_dtt_resultados.Rows
                a_str_idSubtipo = a_row_elementos("doc_subtipodocumento_id_tipodocumento")
                a_row_elementos("prefijo_txt") = a_row_elementos("pref") & " - " & a_row_elementos("numero")
                Select Case a_str_idSubtipo
                    Case "1"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_solicitud.aspx?id=" & a_row_elementos("id")
                    Case "2"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_ot.aspx?id=" & a_row_elementos("id")
                    Case "3"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_requisicion.aspx?id=" & a_row_elementos("id")
                    Case "4"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_cotizacion.aspx?id=" & a_row_elementos("id")
                    Case "5"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_entrada.aspx?id=" & a_row_elementos("id")
                    Case "6"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_salida.aspx?id=" & a_row_elementos("id")
                    Case "7"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_ordenCompra.aspx?id=" & a_row_elementos("id")
                    Case "8"
                        a_row_elementos("link") = "~/forms/doc/doc_documento_traslado.aspx?id=" & a_row_elementos("id")
                End Select
            Next
        Else
            For Each a_row_elementos As DataRow In p_dtt_resultados.Rows
                a_row_elementos("prefijo_txt") = a_row_elementos("pref") & " - " & a_row_elementos("numero")
                ' The type name goes straight into the page name, so the caller's spelling must
                ' match the form's file name, as with "ordenCompra".
                a_row_elementos("link") = "~/forms/doc/doc_documento_" & p_str_tipoDoc & ".aspx?id=" & a_row_elementos("id")
            Next

        End If
    End Sub
    ''' <summary>
    ''' Builds the WHERE text for one document type: a shared template with the "campoTipoDocumento"
    ''' placeholder, specialised with p_str_tipoDocumento, plus type-specific clauses; for "doc" it
    ''' instead returns the unspecialised template with the prefix stripped and an id list gathered
    ''' from the typed tables.
    ''' </summary>
    Public Function f_str_crearFiltroTabDocumentos(Optional p_str_tipoDocumento As String = "") As String
        Dim a_str_tempFiltro As String = ""
        Dim a_str_filtroActual As String = "active=1 "
        ' A date bound is applied only when the picker's value does not render as the default
        ' DateTime text "01/01/0001 00:00"; the date goes into SQL through
        ' Quavavan.f_str_fechaBD_hora.
        If fec_FechaIni.FechaSeleccionada.ToString <> "01/01/0001 00:00" Then
            a_str_filtroActual += "and doc_documento_campoTipoDocumento_fecha_fh >= " & Quavavan.f_str_fechaBD_hora(fec_FechaIni.FechaSeleccionada) & " "
        End If
        If fec_FechaFin.FechaSeleccionada.ToString <> "01/01/0001 00:00" Then
            a_str_filtroActual += "and doc_documento_campoTipoDocumento_fecha_fh <= " & Quavavan.f_str_fechaBD_hora(fec_FechaFin.FechaSeleccionada) & " "
        End If
        ' A ValorSeleccionado of 0 means no subtype was chosen, so no subtype clause is added.
        If bus_subtipoDoc.ValorSeleccionado() <> 0 Then
            a_str_filtroActual += "and doc_documento_campoTipoDocumento_id_subtipodocumento = " & bus_subtipoDoc.ValorSeleccionado() & " "
        End If
        ' The state choice is matched on the displayed text against resource strings "abierto" and
        ' "cerrado": open excludes codes CER and CAN, closed keeps only CER, and any other item
        ' adds nothing; an item must be selected or SelectedItem is Nothing.
        If rdb_estadoTipoServicio.SelectedItem.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "abierto") Then
            a_str_filtroActual += "and (doc_documento_campoTipoDocumento_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' "
            a_str_filtroActual += "and doc_documento_campoTipoDocumento_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' ) "
        ElseIf rdb_estadoTipoServicio.SelectedItem.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "cerrado") Then
            a_str_filtroActual += "and doc_documento_campoTipoDocumento_doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'CER' "
        End If
        ' Keep the placeholder copy before replacing, since the "doc" path needs it; the clauses
        ' added after this point go only into a_str_filtroActual, so the "doc" result never
        ' carries them.
        a_str_tempFiltro = a_str_filtroActual
        a_str_filtroActual = a_str_filtroActual.Replace("campoTipoDocumento", p_str_tipoDocumento)
        ' Phone-solution filtering applies only to type 1, keyed on the literal item texts "Si"
        ' and "No"; any other text adds nothing.
        If a_int_id_tipoDocumento = 1 Then
            Select Case rdb_listaTelef.SelectedItem.Text
                Case "Si"
                    a_str_filtroActual += "and solucionTelefonica = 1 "
                Case "No"
                    a_str_filtroActual += "and solucionTelefonica = 0 "
            End Select
        End If
        If a_int_id_tipoDocumento = 2 Then
            ' Under VB string comparison Nothing equals "", so an empty or missing selection skips
            ' the clause; otherwise the list is reduced to numbers by f_str_listaNumerica before
            ' it enters the IN clause.
            Dim a_str_tiposServicio As String = busm_tipoServicio.ValorSeleccionado
            Select Case a_str_tiposServicio
                Case ""
                Case Else
                    a_str_filtroActual += "and id_tipoServicio in (" & f_str_listaNumerica(a_str_tiposServicio) & ") "
            End Select
        End If


        If p_str_tipoDocumento = "doc" Then
            ' The list starts with -1 so the IN clause has at least one value even when no typed
            ' query returns ids.
            Dim a_str_masFiltros As String = "-1,"
            Select Case a_str_tipo_parametro
                Case "e"
                    ' With "doc" the replaced prefix reads doc_documento_doc_, so this test is
                    ' true exactly when a date, subtype or state clause was added; each subquery
                    ' then swaps that prefix for its own table's column prefix.
                    If a_str_filtroActual.Contains("doc_documento_doc_") Then
                        'solicitar las solicitudes OTCT con filtro
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_ot.f_dttdoc_documento_otes("id_equipo = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_ot_"), "", "top 100 id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("id_equipo = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_cotizacion_"), "", "top 100 id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_solicitud.f_dttdoc_documento_solicitudes("id_equipo = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_solicitud_"), "", "top 100 id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_requisicion.f_dttdoc_documento_requisiciones("(select id_equipo from [doc_documento.ot] where id = doc_documento_requisicion_id_documento ) = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_requisicion_"), "", "top 100 id", ""), "id", ",")
                    Else
                        ' Here the filter holds no prefixed columns, so it is passed unchanged;
                        ' the Replace on the requisition line has nothing to match.
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_ot.f_dttdoc_documento_otes("id_equipo = " & a_str_id_parametro & " and " & a_str_filtroActual, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("id_equipo = " & a_str_id_parametro & " and " & a_str_filtroActual, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_solicitud.f_dttdoc_documento_solicitudes("id_equipo = " & a_str_id_parametro & " and " & a_str_filtroActual, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_requisicion.f_dttdoc_documento_requisiciones("(select id_equipo from [doc_documento.ot] where id = doc_documento_requisicion_id_documento ) = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_requisicion_"), "", "top 100 id", ""), "id", ",")
                    End If
                Case "t"
                    ' For clients the ids come from one query on the general table by
                    ' id_tercero_cliente, with no date, subtype or state conditions.
                    a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento.f_dttdoc_documentos("id_tercero_cliente = " & a_str_id_parametro, "", "id", ""), "id", ",")
                Case "s"
                    ' Branch lookups also include entries and exits, which the equipment lookups
                    ' do not.
                    If a_str_filtroActual.Contains("doc_documento_doc_") Then
                        'solicitar las solicitudes OTCT con filtro
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_ot.f_dttdoc_documento_otes("id_sucursal = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_ot_"), "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("id_sucursal = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_cotizacion_"), "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_solicitud.f_dttdoc_documento_solicitudes("id_sucursal = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_solicitud_"), "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_requisicion.f_dttdoc_documento_requisiciones("id_sucursal = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_requisicion_"), "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_entrada.f_dttdoc_documento_entradas("id_sucursal = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_entrada_"), "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_salida.f_dttdoc_documento_salidas("id_sucursal = " & a_str_id_parametro & " and " & a_str_filtroActual.Replace("doc_documento_doc_", "doc_documento_salida_"), "", "id", ""), "id", ",")
                    Else
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_ot.f_dttdoc_documento_otes("id_sucursal = " & a_str_id_parametro, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("id_sucursal = " & a_str_id_parametro, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_solicitud.f_dttdoc_documento_solicitudes("id_sucursal = " & a_str_id_parametro, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_requisicion.f_dttdoc_documento_requisiciones("id_sucursal = " & a_str_id_parametro, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_entrada.f_dttdoc_documento_entradas("id_sucursal = " & a_str_id_parametro, "", "id", ""), "id", ",")
                        a_str_masFiltros += ","
                        a_str_masFiltros += Miscelanea.f_str_campoToComas(doc_documento_salida.f_dttdoc_documento_salidas("id_sucursal = " & a_str_id_parametro, "", "id", ""), "id", ",")
                    End If
            End Select
            ' After the "-1," start this test always holds; the loop collapses the empty slots
            ' left by queries that returned no ids, then trims a leading or trailing comma.
            ' Example: "-1," & "5,7" & "," & "" & "," & "9" gives "-1,5,7,,9", which becomes
            ' "-1,5,7,9"; with no ids at all "-1," becomes "-1".
            If a_str_masFiltros <> "" Then
                While a_str_masFiltros.Contains(",,")
                    a_str_masFiltros = a_str_masFiltros.Replace(",,", ",")
                End While
                If a_str_masFiltros.EndsWith(",") Then
                    a_str_masFiltros = a_str_masFiltros.Substring(0, a_str_masFiltros.Length - 1)
                End If
                If a_str_masFiltros.StartsWith(",") Then
                    a_str_masFiltros = a_str_masFiltros.Remove(0, 1)
                End If
                If a_str_masFiltros <> "" Then
                    ' The appended text closes one more parenthesis than it opens and ends with
                    ' the SQL line-comment marker "--"; keep both consistent with how the
                    ' data-layer call embeds this filter.
                    a_str_tempFiltro += " and id in ( " & a_str_masFiltros & " ) ) --"
                End If
            End If
            ' Stripping the placeholder prefix leaves bare column names of the general table, e.g.
            ' doc_documento_campoTipoDocumento_fecha_fh becomes fecha_fh.
            a_str_tempFiltro = a_str_tempFiltro.Replace("doc_documento_campoTipoDocumento_", "")
            Return a_str_tempFiltro
        Else
            Return a_str_filtroActual
        End If
    End Function

    ''' <summary>
    ''' Makes a click anywhere on a data row post back the GridView's Select command for that row,
    ''' e.g. "Select$3" for the fourth row, so selection goes through the grid's normal event path;
    ''' header and footer rows are left alone.
    ''' </summary>
    Protected Sub gri_resultados_documentos_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_resultados_documentos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim s As String = Page.ClientScript.GetPostBackClientHyperlink(sender, "Select$" & e.Row.RowIndex)
            e.Row.Attributes("OnClick") = s
        End If
    End Sub

End Class
End Namespace
