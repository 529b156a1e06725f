' Builds two views for the equipment identified by a_str_id_parametro: fault-related technical
' reports, and a dated list of files attached to its quotations, work orders or requests.
' f_filtrarFallas runs a chain of queries, doc_documento_ot to ort_programacion to
' equ_trazabilidad to equ_falla. Each step turns one table's ids into a comma-separated list for
' the next query's IN clause, and the chain returns an empty table as soon as a step finds no ids.
' Clicking a row of gri_resultados_falla posts back a Select command, and the selection handler
' fills gri_detalle_falla with the reports that cite the chosen fault. The accept button runs
' s_cargarGrillaArchivos, which uses f_str_condicionEstado for the state filter and
' f_bln_limiteFecha for each file's date before binding grd_archivos.
Imports samm_logica
Imports System
Imports System.Data
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Namespace samm_web
Partial Public Class forms_equ_hojavida
    Inherits FormularioASPX

    ''' <summary>
    ''' The falla controls feed f_filtrarFallas and the selection handler; the archivos controls
    ''' feed s_cargarGrillaArchivos and f_bln_limiteFecha.
    ''' </summary>
    Protected WithEvents fec_fechafin_falla As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents td_detalle_falla As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents gri_detalle_falla As Global.website.samm_controles.controles_grilla
    Protected WithEvents bus_archivos_tipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents fec_archivos_fechaDesde As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_archivos_fechaHasta As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents rdb_archivos_estado As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents grd_archivos As Global.System.Web.UI.WebControls.GridView

    ''' <summary>
    ''' Returns one row per schedule of the matching reports, with work order number, prefix and
    ''' date, the fault name and link columns; any empty link in the chain yields a column-less
    ''' table.
    ''' </summary>
    Function f_filtrarFallas() As DataTable
        Dim l_str_filtro As String
        ' Single quotes are doubled so the id stays inside the string literal of the filter.
        l_str_filtro = "id_equipo='" & Replace(a_str_id_parametro, "'", "''") & "'"
        l_str_filtro += " and active=1 "
        ' An unselected picker is detected by comparing the date's text with the zero date's
        ' rendering, so only a picked date adds a bound; both bounds are strict, so a record
        ' created exactly at the chosen instant is excluded.
        If fec_fechaini_falla.FechaSeleccionada.ToString <> "01/01/0001 00:00" Then
            l_str_filtro += " and fechaCreacion > " & capadatos.samm_datos.Idae.f_str_fechaBD_hora(fec_fechaini_falla.FechaSeleccionada) & " "
        End If
        If fec_fechafin_falla.FechaSeleccionada.ToString <> "01/01/0001 00:00" Then
            l_str_filtro += " and fechaCreacion < " & capadatos.samm_datos.Idae.f_str_fechaBD_hora(fec_fechafin_falla.FechaSeleccionada) & " "
        End If
        ' The helper joins the id column with commas, e.g. work orders 5 and 9 give "5,9", which
        ' drops straight into the next IN clause.
        Dim l_str_ot = Miscelanea.f_str_campoToComas(doc_documento_ot.f_dttdoc_documento_otes(l_str_filtro, "", "id", ""), "id", ",")

        If l_str_ot <> "" Then
            ' The report id is aliased as id so the same helper can collect it; schedules without
            ' a positive report id are ignored.
            Dim l_str_programaciones = Miscelanea.f_str_campoToComas(ort_programacion.f_dttort_programaciones("[id_documento.ot] in ( " & l_str_ot & " ) and id_reportetecnico>0", "", "id_reporteTecnico as 'id' ", ""), "id", ",")
            If l_str_programaciones <> "" Then
                Dim dtt_trazabilidades As DataTable
                ' The report id is kept next to each fault id so fault names can later be attached
                ' to the right report rows.
                dtt_trazabilidades = equ_trazabilidad.f_dttequ_trazabilidades("id_reportetecnico in ( " & l_str_programaciones & " ) and dis_evento_id_falla >0", "", "id_reportetecnico,dis_evento_id_falla as 'id_falla'", "")
                Dim l_str_fallas = Miscelanea.f_str_campoToComas(dtt_trazabilidades, "id_falla", ",")
                If l_str_fallas <> "" Then
                    ' Correlated subqueries keyed by [id_documento.ot] pull the work order text,
                    ' number, prefix, id and date into each schedule row.
                    Dim dtt_detalle_reporte = ort_programacion.f_dttort_programaciones("id_reportetecnico in ( " & l_str_programaciones & " )", "", "id,id_reportetecnico,(select top 1 [documento.ot] from [doc_documento.ot] where id =[id_documento.ot])as doc_documento_ot_documento_ot,(select top 1 [documento_numero] from [doc_documento] where id =[id_documento.ot])as documento_numero,(select top 1 id from [doc_documento.ot] where id =[id_documento.ot])as id_ot,(select top 1 [prefijo] from [doc_documento] where id =[id_documento.ot])as documento_prefijo,(select top 1 fecha_fh from [doc_documento] where id =[id_documento.ot])as fecha", "")
                    ' Added untyped and filled below; rows whose report has no fault keep DBNull
                    ' here.
                    dtt_detalle_reporte.Columns.Add("equ_falla_falla")
                    Dim dtt_fallas As DataTable = equ_falla.f_dttequ_fallas("id in(" & l_str_fallas & ")", "", "id,falla", "")
                    ' For each traceability row the matching fault is found, then its name goes on
                    ' the first detail row with the same report id. If a report has faults 3 and
                    ' 4, that first row ends up holding the name of whichever traceability row
                    ' comes last, and later rows of the same report stay empty.
                    For Each dtr_trazabilidades As DataRow In dtt_trazabilidades.Rows
                        For Each dtr_dtt_fallas As DataRow In dtt_fallas.Rows
                            If CInt(dtr_trazabilidades("id_falla")) = CInt(dtr_dtt_fallas("id")) Then
                                For Each dtr_dtt_detalle_reporte As DataRow In dtt_detalle_reporte.Rows
                                    If dtr_dtt_detalle_reporte("id_reportetecnico") = CInt(dtr_trazabilidades("id_reportetecnico")) Then
                                        dtr_dtt_detalle_reporte("equ_falla_falla") = dtr_dtt_fallas("falla")
                                        ' Leaves the detail-row loop once one row is set.
                                        Exit For
                                    End If
                                Next
                                ' Leaves the fault loop, since fault ids are unique in dtt_fallas.
                                Exit For
                            End If
                        Next
                    Next
                    ' Link columns for the grid, e.g. prefix "P" and number 12 give "P - 12", and
                    ' id_ot 40 gives "~/forms/doc/doc_documento_ot.aspx?id=40".
                    dtt_detalle_reporte.Columns.Add("link_ot")
                    dtt_detalle_reporte.Columns.Add("link_name")
                    For Each dtr As DataRow In dtt_detalle_reporte.Rows
                        dtr("link_name") = dtr("documento_prefijo") & " - " & dtr("documento_numero")
                        dtr("link_ot") = "~/forms/doc/doc_documento_ot.aspx?id=" & dtr("id_ot")
                    Next
                    Return dtt_detalle_reporte
                End If
            End If
        End If
        Return New DataTable
    End Function

    ''' <summary>
    ''' Makes the whole data row clickable: its onclick posts back "Select$" plus the row index,
    ''' which the grid treats like a select button and so raises SelectedIndexChanging.
    ''' </summary>
    Protected Sub gri_resultados_falla_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_resultados_falla.RowDataBound
        If e.Row.RowType = System.Web.UI.WebControls.DataControlRowType.DataRow Then
            e.Row.Attributes.Item("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(sender, "Select$" & e.Row.RowIndex)
        End If
    End Sub

    Protected Sub gri_resultados_falla_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles gri_resultados_falla.SelectedIndexChanging
        ' Reads the fault id from the lbl_id label of the clicked row, so the grid's template must
        ' contain that label.
        Dim l_str_id = CType(sender.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label).Text
        ' Collects the report ids of every traceability row pointing at this fault, as a comma
        ' list.
        Dim l_str_programaciones = Miscelanea.f_str_campoToComas(equ_trazabilidad.f_dttequ_trazabilidades(" id_reportetecnico > 0 and dis_evento_id_falla = " & l_str_id, "", "id_reportetecnico", ""), "id_reportetecnico", ",")
        Dim dtt_reportes As DataTable
        ' With no reports an empty table is bound, so the detail grid still shows, just without
        ' rows.
        If l_str_programaciones <> "" Then
            dtt_reportes = ort_reporteTecnico.f_dttort_reporteTecnicos("id in ( " & l_str_programaciones & " )", "", "id,reporteTecnico", "")
        Else
            dtt_reportes = New DataTable

        End If

        ' The grid's flags are set before s_enlazar so they apply to this binding.
        gri_detalle_falla.a_bln_paginacionNormal = True
        gri_detalle_falla.a_bln_tamanioMedio = True
        gri_detalle_falla.a_bln_noSeleccionable = True
        gri_detalle_falla.s_enlazar(dtt_reportes, False)
        gri_detalle_falla.Visible = True
        ' The enclosing cell must be made visible too, otherwise the grid stays hidden inside it.
        td_detalle_falla.Visible = True
    End Sub

    ''' <summary>
    ''' Rebuilds grd_archivos from files on disk for the selected document type, state and date
    ''' range.
    ''' </summary>
    Private Sub s_cargarGrillaArchivos()
        ' Headers written as "a,b" are swapped for resource text looked up by the two parts; once
        ' replaced, a header without a comma is left alone on later calls.
        For Each dtr_columna As DataControlField In grd_archivos.Columns
            If dtr_columna.HeaderText.Contains(",") Then
                dtr_columna.HeaderText = Aplicacion.f_str_textoRecurso(dtr_columna.HeaderText.Split(","c)(0), dtr_columna.HeaderText.Split(","c)(1))
            End If
        Next
        Dim l_str_tipoDocumento = bus_archivos_tipoDocumento.ValorSeleccionado
        Dim l_str_tipoEstado = rdb_archivos_estado.SelectedValue
        Dim l_str_condicionEstado As String = ""
        Dim l_dtt_documento As DataTable
        Dim l_dtt_archivos As DataTable
        Dim l_str_nombreDocumento As String = ""
        ' Result table: documento and archivo hold ready-made HTML links, fecha holds the file's
        ' creation time.
        Dim l_dtt_informacion As New DataTable
        Dim dat_fechaCreacion As Date
        Dim dtt_listaDocumentos As DataTable
        l_dtt_informacion.Columns.Add("documento")
        l_dtt_informacion.Columns.Add("fecha", GetType(Date))
        l_dtt_informacion.Columns.Add("archivo")
        dtt_listaDocumentos = New DataTable

        ' A value matching no case adds no rows, so an empty grid is bound.
        Select Case l_str_tipoDocumento
            'Cotizacion
            Case enu_tipoDocumento.cotizacion
                ' The enum name, here "cotizacion", becomes part of the column names in the state
                ' filter.
                l_str_condicionEstado = f_str_condicionEstado(enu_tipoDocumento.cotizacion.ToString, l_str_tipoEstado)
                l_dtt_documento = doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("id_equipo = '" & Replace(a_str_id_parametro, "'", "''") & "' and active = 1 " & l_str_condicionEstado, "", "doc_documento_cotizacion_prefijo + '-' + cast( doc_documento_cotizacion_documento_numero as varchar) as documento,id", web.f_str_empresaActual)
                For Each l_dtr_documento As DataRow In l_dtt_documento.Rows
                    ' a_int_id is a class member overwritten for each document; after the loop it
                    ' holds the last document's id.
                    a_int_id = l_dtr_documento("id")
                    l_str_nombreDocumento = l_dtr_documento("documento")
                    ' Files are looked up in a folder named after the document id; a Nothing
                    ' result skips the document.
                    dtt_listaDocumentos = web.f_dtt_archivosXcarpeta("../../archivos/doc_documento_cotizacion/" & a_int_id, Nothing)
                    If dtt_listaDocumentos IsNot Nothing Then
                        For Each l_dtr_archivo As DataRow In dtt_listaDocumentos.Rows
                            ' The file's creation time on disk, not a database date, decides
                            ' whether it falls inside the chosen range.
                            dat_fechaCreacion = File.GetCreationTime(HttpContext.Current.Server.MapPath("../../archivos/doc_documento_cotizacion/" & a_int_id & "/" & l_dtr_archivo("archivo")))
                            If f_bln_limiteFecha(dat_fechaCreacion).Equals(True) Then
                                Dim row = l_dtt_informacion.NewRow
                                ' The document name is HTML-encoded; below, the file name is
                                ' URL-escaped and attribute-encoded for the href and HTML-encoded
                                ' for the visible text.
                                row("documento") = " <a cssclass='lbl' target='_blank'   href='" & web.f_str_sitioWeb & "/forms/doc/doc_documento_cotizacion.aspx?id=" & l_dtr_documento("id") & "'>" & HttpUtility.HtmlEncode(l_str_nombreDocumento) & " </a> "
                                row("fecha") = File.GetCreationTime(HttpContext.Current.Server.MapPath("../../archivos/doc_documento_cotizacion/" & a_int_id & "/" & l_dtr_archivo("archivo")))
                                row("archivo") = " <a cssclass='lbl' target='_blank'   href='" & web.f_str_sitioWeb & "/archivos/doc_documento_cotizacion/" & a_int_id & "/" & HttpUtility.HtmlAttributeEncode(Uri.EscapeDataString(CStr(l_dtr_archivo("archivo")))) & "'>" & HttpUtility.HtmlEncode(CStr(l_dtr_archivo("archivo"))) & " </a> "
                                l_dtt_informacion.Rows.Add(row)
                            End If
                        Next
                    End If
                Next
                'OT
            Case enu_tipoDocumento.ot
                ' Same steps as the quotation case, using the work order tables and folder.
                l_str_condicionEstado = f_str_condicionEstado(enu_tipoDocumento.ot.ToString, l_str_tipoEstado)
                l_dtt_documento = doc_documento_ot.f_dttdoc_documento_otes("id_equipo = '" & Replace(a_str_id_parametro, "'", "''") & "' and active = 1 " & l_str_condicionEstado, "", "doc_documento_ot_prefijo + '-' + cast( doc_documento_ot_documento_numero as varchar) as documento,id", web.f_str_empresaActual)
                For Each l_dtr_documento As DataRow In l_dtt_documento.Rows
                    a_int_id = l_dtr_documento("id")
                    l_str_nombreDocumento = l_dtr_documento("documento")
                    dtt_listaDocumentos = web.f_dtt_archivosXcarpeta("../../archivos/doc_documento_ot/" & a_int_id, Nothing)
                    If dtt_listaDocumentos IsNot Nothing Then
                        For Each l_dtr_archivo As DataRow In dtt_listaDocumentos.Rows
                            dat_fechaCreacion = File.GetCreationTime(HttpContext.Current.Server.MapPath("../../archivos/doc_documento_ot/" & a_int_id & "/" & l_dtr_archivo("archivo")))
                            If f_bln_limiteFecha(dat_fechaCreacion).Equals(True) Then
                                Dim row = l_dtt_informacion.NewRow
                                row("documento") = " <a cssclass='lbl' target='_blank'   href='" & web.f_str_sitioWeb & "/forms/doc/doc_documento_ot.aspx?id=" & l_dtr_documento("id") & "'>" & HttpUtility.HtmlEncode(l_str_nombreDocumento) & " </a> "
                                row("fecha") = File.GetCreationTime(HttpContext.Current.Server.MapPath("../../archivos/doc_documento_ot/" & a_int_id & "/" & l_dtr_archivo("archivo")))
                                row("archivo") = " <a cssclass='lbl' target='_blank'   href='" & web.f_str_sitioWeb & "/archivos/doc_documento_ot/" & a_int_id & "/" & HttpUtility.HtmlAttributeEncode(Uri.EscapeDataString(CStr(l_dtr_archivo("archivo")))) & "'>" & HttpUtility.HtmlEncode(CStr(l_dtr_archivo("archivo"))) & " </a> "
                                l_dtt_informacion.Rows.Add(row)
                            End If
                        Next
                    End If
                Next
                'ST
            Case enu_tipoDocumento.solicitud
                ' Same steps again for requests, with the request tables and folder.
                l_str_condicionEstado = f_str_condicionEstado(enu_tipoDocumento.solicitud.ToString, l_str_tipoEstado)
                l_dtt_documento = doc_documento_solicitud.f_dttdoc_documento_solicitudes("id_equipo = '" & Replace(a_str_id_parametro, "'", "''") & "' and active = 1 " & l_str_condicionEstado, "", "doc_documento_solicitud_prefijo + '-' + cast( doc_documento_solicitud_documento_numero as varchar) as documento,id", web.f_str_empresaActual)
                For Each l_dtr_documento As DataRow In l_dtt_documento.Rows
                    a_int_id = l_dtr_documento("id")
                    l_str_nombreDocumento = l_dtr_documento("documento")
                    dtt_listaDocumentos = web.f_dtt_archivosXcarpeta("../../archivos/doc_documento_solicitud/" & a_int_id, Nothing)
                    If dtt_listaDocumentos IsNot Nothing Then
                        For Each l_dtr_archivo As DataRow In dtt_listaDocumentos.Rows
                            dat_fechaCreacion = File.GetCreationTime(HttpContext.Current.Server.MapPath("../../archivos/doc_documento_solicitud/" & a_int_id & "/" & l_dtr_archivo("archivo")))
                            If f_bln_limiteFecha(dat_fechaCreacion).Equals(True) Then
                                Dim row = l_dtt_informacion.NewRow
                                row("documento") = " <a cssclass='lbl' target='_blank'   href='" & web.f_str_sitioWeb & "/forms/doc/doc_documento_solicitud.aspx?id=" & l_dtr_documento("id") & "'>" & HttpUtility.HtmlEncode(l_str_nombreDocumento) & " </a> "
                                row("fecha") = File.GetCreationTime(HttpContext.Current.Server.MapPath("../../archivos/doc_documento_solicitud/" & a_int_id & "/" & l_dtr_archivo("archivo")))
                                row("archivo") = " <a cssclass='lbl' target='_blank'   href='" & web.f_str_sitioWeb & "/archivos/doc_documento_solicitud/" & a_int_id & "/" & HttpUtility.HtmlAttributeEncode(Uri.EscapeDataString(CStr(l_dtr_archivo("archivo")))) & "'>" & HttpUtility.HtmlEncode(CStr(l_dtr_archivo("archivo"))) & " </a> "
                                l_dtt_informacion.Rows.Add(row)
                            End If
                        Next
                    End If
                Next
        End Select
        ' The "fecha" column is typed as a date, so it sorts chronologically.
        l_dtt_informacion.DefaultView.Sort = "fecha ASC"
        ' ToTable copies the rows in the view's sorted order into the table that gets bound.
        l_dtt_informacion = l_dtt_informacion.DefaultView.ToTable
        grd_archivos.DataSource = l_dtt_informacion
        grd_archivos.DataBind()
    End Sub

    ''' <summary>
    ''' Both bounds are inclusive, and a picker with empty text drops its bound; e.g. from 1 March
    ''' with no end accepts a file created on 5 March. Or and And evaluate both operands.
    ''' </summary>
    Public Function f_bln_limiteFecha(ByVal p_dat_fechaArchivo As Date) As Boolean
        If (((fec_archivos_fechaDesde.FechaSeleccionada <= p_dat_fechaArchivo) Or (fec_archivos_fechaDesde.Texto.Equals(""))) And ((fec_archivos_fechaHasta.FechaSeleccionada >= p_dat_fechaArchivo) Or (fec_archivos_fechaHasta.Texto.Equals("")))) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns a SQL fragment starting with "and", appended after "active = 1 "; the radio value is
    ''' compared with localized resource texts, so the list values must match them exactly.
    ''' </summary>
    Public Function f_str_condicionEstado(ByVal s_tipoDocumento As String, ByVal s_tipoEstadoDoc As String) As String
        Dim l_str_condicionEstado = ""
        Select Case s_tipoEstadoDoc
            Case web.f_str_textoDesdeArchivoRecurso("res_controles", "abierto")
                ' Open means any state code other than CER, APR or CAN.
                l_str_condicionEstado = "and doc_documento_" & s_tipoDocumento & "_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_" & s_tipoDocumento & "_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'APR' and doc_documento_" & s_tipoDocumento & "_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN'"
            Case web.f_str_textoDesdeArchivoRecurso("res_controles", "cerrado")
                ' Closed means APR for quotations and CER otherwise, e.g. ("ot", closed) gives
                ' "and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'CER'
                ' ".
                If s_tipoDocumento.Equals("cotizacion") Then
                    l_str_condicionEstado = "and doc_documento_" & s_tipoDocumento & "_doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'APR'"
                Else
                    l_str_condicionEstado = "and doc_documento_" & s_tipoDocumento & "_doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'CER' "
                End If
            Case web.f_str_textoDesdeArchivoRecurso("res_controles", "todos")
                ' Matches every non-NULL code, since under SQL comparison rules a NULL fails both
                ' tests; an unmatched state returns "" and adds no filter.
                l_str_condicionEstado = "and (doc_documento_" & s_tipoDocumento & "_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> '' or doc_documento_" & s_tipoDocumento & "_doc_estadoTipoDocumento_estadoTipoDocumento_codigo = '')"
        End Select
        Return l_str_condicionEstado
    End Function

    ''' <summary>
    ''' The file grid is only rebuilt here, so changing the filters alone does not refresh it.
    ''' </summary>
    Protected Sub btn_archivos_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_archivos_aceptar.Click
        s_cargarGrillaArchivos()
    End Sub

End Class
End Namespace
