' Imports a spreadsheet of expense details, matches each row to a work order (OT), an expense and
' a catalog entry, and inserts the matched rows as expense details linked to their OT. On the
' first button, cargarDrops uploads the file, reads the named sheet into the inherited
' m_dtt_archivo, and fills the column-mapping drop-downs with the sheet's column names. On the
' second button, s_cargarInformacion reloads the sheet and runs s_obtenerIdsDetalle, which adds id
' columns to each row. It then inserts every fully resolved row through
' f_str_registrarDetalleGasto and writes a per-user log text file with counts and messages.
' Page_Init must set the file path and table name first, because both steps and the log name
' depend on them.
Imports website.samm_web.web
Imports capadatos
Imports capadatos.samm_datos
Imports System.Reflection
Imports samm_logica

Namespace samm_componentes
Partial Class controles_gas_inc_cargarDetalleGastos
    Inherits samm_controles.cargueArchivos


    ''' <summary>
    ''' Each drop-down item's value is the column's ordinal, which later handlers use to read the
    ''' chosen cell by index. The counter i starts at 0 and rises in column order, so for columns
    ''' fecha, gasto, ... fecha gets 0 and gasto gets 1.
    ''' </summary>
    Private Sub cargarDrops()
        txtLog.Text = f_str_subirArchivo(Me.m_str_nombreArchivo, Me.ful_archivo.PostedFile, "*")
        txtLog.Text += f_str_cargarHoja("*", txt_hoja.Text)
        Dim columnasArchivo As New DataTable
        Dim fila As DataRow
        columnasArchivo.Columns.Add("columna")
        columnasArchivo.Columns.Add("numero")
        Dim i As Integer = 0
        ' m_dtt_archivo stays Nothing when the sheet could not be read, and then only the error
        ' message is appended to the upload log.
        If Me.m_dtt_archivo IsNot Nothing Then

            For Each Columna As DataColumn In Me.m_dtt_archivo.Columns
                fila = columnasArchivo.NewRow
                fila("numero") = i
                i += 1
                fila("columna") = Columna.ColumnName
                columnasArchivo.Rows.Add(fila)
            Next
            s_dropsData(drp_catalogo, columnasArchivo)
            s_dropsData(drp_detalle, columnasArchivo)
            s_dropsData(drp_ot, columnasArchivo)
            s_dropsData(drp_fecha, columnasArchivo)
            s_dropsData(drp_gasto, columnasArchivo)
            s_dropsData(drp_valor, columnasArchivo)
            s_dropsData(drp_cantidad, columnasArchivo)

        Else
            txtLog.Text += Resources.res_mensajes.errorGuardar
        End If
    End Sub
    ''' <summary>
    ''' Binds the column-name table as text with the ordinal as value. It then puts a placeholder
    ''' with an empty value at position 0 and selects it, so every list starts unselected and
    ''' f_int_valorSeleccionadoDRP returns -1 until the user picks a column.
    ''' </summary>
    Private Sub s_dropsData(ByRef p_drp As DropDownList, ByVal p_dtt As DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt

        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' The parameter is not read here. Rows are classified in a fixed order: missing expense and
    ''' OT, missing expense, missing OT, then missing catalog. Only rows with all three ids non-zero
    ''' are inserted, and each row adds to exactly one of three counters.
    ''' </summary>
    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        Dim campos As String = ""
        Dim valores As String = ""
        Dim linea As Integer = 0
        Dim noExistentes As Integer = 0
        Dim noInsertados As Integer = 0
        Dim NoEncontradosText As String = ""
        Me.txtLog.Text = ""
        ' The sheet is read again from the uploaded file, so the mapping done in cargarDrops must
        ' use the same sheet name.
        txtLog.Text += f_str_cargarHoja("*", txt_hoja.Text)

        If Me.m_dtt_archivo IsNot Nothing Then
            ' Going on only when the log is empty means any message from reading the sheet stops
            ' the import without touching the data.
            If Me.txtLog.Text = "" Then
                s_removerFilasVacias()
                s_obtenerIdsDetalle()
                ' The OT drop-down is used only to show the raw OT cell in messages.
                ' s_obtenerIdsDetalle finds the OT column by its header instead.
                Dim indexOt As Integer = f_int_valorSeleccionadoDRP(Me.drp_ot)
                If indexOt < 0 Then
                    Me.txtLog.Text = Resources.res_controles.seleccione & " " & lbl_ot.Text
                    Return
                End If


                For Each fila As DataRow In Me.m_dtt_archivo.Rows
                    valores = ""
                    ' Ids are 0 when s_obtenerIdsDetalle found no match. For example, a row whose
                    ' OT resolved to 40 but whose expense number was not found has id_gasto 0, so
                    ' it takes the second branch and counts as not found.
                    If fila("id_gasto") = 0 And fila("id_documento.ot") = 0 Then
                        valores &= "El gasto con el numero:" & fila("gasto") & " no esta asociado con la OT:" & fila(indexOt) & vbCrLf
                        noExistentes += 1
                    ElseIf fila("id_gasto") = 0 Then
                        valores &= "El gasto con el numero:" & fila("gasto") & " no existe" & vbCrLf
                        noExistentes += 1
                    ElseIf fila("id_documento.ot") = 0 Then
                        valores &= "no existe la OT:" & fila(indexOt) & vbCrLf
                        noExistentes += 1
                    ElseIf fila("id_catalogo") = 0 Then
                        valores &= "no existe el catalogo:" & fila("catalogo") & vbCrLf
                        noExistentes += 1
                    Else
                        ' An empty string means both inserts succeeded. Any other text, including
                        ' the missing-mapping message, counts the row as an error and goes into
                        ' the log.
                        Dim resultadoRegistro As String = f_str_registrarDetalleGasto(fila)
                        If resultadoRegistro = "" Then
                            linea += 1
                        Else
                            valores &= resultadoRegistro & vbCrLf
                            noInsertados += 1
                        End If
                    End If
                    NoEncontradosText &= valores
                Next
                ' The summary lines come first and are followed by the collected per-row messages.
                valores = linea.ToString + " registro(s) insertados" + vbCrLf
                valores += noInsertados.ToString + " registro(s) con error" + vbCrLf
                valores += noExistentes.ToString + " registro(s) no encontrados" + vbCrLf + "CODIGOS NO ENCONTRADOS" + vbCrLf + NoEncontradosText
                campos = valores + campos
                ' Right(..., Length - 4) drops the first four characters of the table name, so
                ' "gas_detalleGasto" gives "detalleGasto". The file becomes
                ' logdetalleGasto_<user>.txt, and the link on the next lines points to the same
                ' relative path.
                Me.txtLog.Text += f_str_guardarArchivoPlano(Me.Server.MapPath("../../plantillas/temp") & "/log" & Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt", campos)
                hprLog.Text = f_str_textoDesdeArchivoRecurso("res_controles", "verLog")
                hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt"
                ' f_str_guardarArchivoPlano's result is appended to the log, and the success
                ' message is shown only when it added nothing.
                If Me.txtLog.Text = "" Then
                    Me.txtLog.Text = Resources.res_mensajes.actualizacionSatisfactoria
                End If
            Else
                Return
            End If
        Else
            Me.txtLog.Text += Resources.res_mensajes.errorGuardar
        End If
    End Sub
    ''' <summary>
    ''' Returns the chosen column ordinal, or -1 for the placeholder item whose value is empty.
    ''' </summary>
    Private Function f_int_valorSeleccionadoDRP(ByRef p_drp As DropDownList) As Integer
        If IsNumeric(p_drp.SelectedValue) Then
            Return CInt(p_drp.SelectedValue)
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Adds id_documento.ot, id_catalogo and id_gasto to every row, with 0 meaning not found. It
    ''' batches all codes into one query per table and then matches each row against the results in
    ''' memory.
    ''' </summary>
    Private Sub s_obtenerIdsDetalle()
        Dim wholeFilters As String = ""
        Dim idsDetalle As String = ""
        Dim catalogo As String = ""
        Dim gasto As String = ""
        Dim otDataTable As New DataTable
        Dim catalogoDataTable As New DataTable
        Dim gastoDataTable As New DataTable
        Dim indexOT As Integer = 0
        ' The OT column is the last header containing "-", as the template's OT header does. With
        ' no such header, indexOT stays 0 and the first column is read.
        For Each column As DataColumn In m_dtt_archivo.Columns
            If column.ColumnName.Contains("-") Then
                indexOT = column.Ordinal
            End If

        Next
        If m_dtt_archivo.Columns.Contains("catalogo") Then
            m_dtt_archivo.Columns.Add("id_documento.ot")
            m_dtt_archivo.Columns.Add("id_catalogo")
            m_dtt_archivo.Columns.Add("id_gasto")

            For Each fila As DataRow In m_dtt_archivo.Rows
                ' A value like "AB-123" becomes a prefix and number pair:
                ' or(doc_documento_ot_documento_numero='123' and doc_documento_ot_prefijo='AB' ).
                ' A plain number is treated as an OT id, and other text is left out of the query.
                If fila(indexOT).ToString.Contains("-") Then

                    wholeFilters += "or(" & "doc_documento_ot_documento_numero" & "=" & "'" & fila(indexOT).ToString.Split("-")(1).Replace("'", "''") & "' and " & "doc_documento_ot_prefijo" & "=" & "'" & fila(indexOT).ToString.Split("-")(0).Replace("'", "''") & "' )"

                ElseIf fila(indexOT).ToString <> "" Then
                    If IsNumeric(fila(indexOT).ToString) Then
                        idsDetalle += ("," + fila(indexOT).ToString)

                    End If
                End If
                catalogo &= (",'" & fila("catalogo").ToString.Replace("'", "''") & "'")
                gasto &= (",'" & fila("gasto").ToString.Replace("'", "''") & "'")
            Next
        End If
        If wholeFilters <> "" Then
            ' Each list starts with a leading "or" or comma, and Remove strips it before the
            ' query. For example, ",5,7" becomes "id in(5,7)".
            wholeFilters = wholeFilters.Remove(0, 2)
            otDataTable = f_dtt_consultar("doc_documento_ot", wholeFilters, "")

        End If
        If idsDetalle <> "" Then
            idsDetalle = idsDetalle.Remove(0, 1)
            ' Id matches are merged into the same table as prefix and number matches, so the
            ' per-row filter below can search both.
            otDataTable.Merge(f_dtt_consultar("doc_documento_ot", "id in(" & idsDetalle & ")", ""))
        End If
        If catalogo <> "" Then
            catalogo = catalogo.Remove(0, 1)
            ' A catalog code is accepted when it matches the inventory code, the catalog code, or
            ' the catalogo.otro value.
            catalogoDataTable = f_dtt_consultar("cat_catalogo_otro", "cat_catalogo_otro_codigoInventario in( " & catalogo & ") or cat_catalogo_otro_catalogo_codigo in(" & catalogo & ") or [catalogo.otro]in(" & catalogo & ")", "")
        End If
        If gasto <> "" Then
            gasto = gasto.Remove(0, 1)
            ' The query returns the expense id as id_gasto and a constant 0 as id_documento.ot,
            ' next to numero.
            gastoDataTable = f_dtt_consultar("gas_gasto", " numero in(" & gasto & ")", "0 as 'id_documento.ot',id  'id_gasto',numero")
        End If
        For Each fila As DataRow In m_dtt_archivo.Rows
            Dim otView As DataView = otDataTable.DefaultView
            otView.RowStateFilter = DataViewRowState.CurrentRows
            ' Numeric cells are filtered by id and prefix-number cells by both parts. Anything
            ' else uses "1=0", which matches nothing and leaves the id at 0.
            If IsNumeric(fila(indexOT)) Then
                otView.RowFilter = "id=" & fila(indexOT)
            ElseIf fila(indexOT).ToString.Contains("-") Then
                otView.RowFilter = "doc_documento_ot_prefijo='" & fila(indexOT).ToString.Split("-")(0) & "' and doc_documento_ot_documento_numero=" & fila(indexOT).ToString.Split("-")(1)
            Else
                otView.RowFilter = "1=0"
            End If
            If otView.ToTable().Rows.Count > 0 Then
                fila("id_documento.ot") = otView.ToTable.Rows(0)("id")
            Else
                fila("id_documento.ot") = 0
            End If
            otView = Nothing


            Dim catalogoView As DataView = catalogoDataTable.DefaultView
            catalogoView.RowStateFilter = DataViewRowState.CurrentRows
            ' Lookups run in a fixed order of inventory code, then catalog code, then
            ' catalogo.otro, and the first row of the first filter that matches wins.
            catalogoView.RowFilter = "cat_catalogo_otro_codigoInventario='" & fila("catalogo") & "'"
            If catalogoView.ToTable.Rows.Count > 0 Then
                fila("id_catalogo") = catalogoView.ToTable().Rows(0)("id")
            Else
                catalogoView.RowFilter = "cat_catalogo_otro_catalogo_codigo='" & fila("catalogo") & "'"
                If catalogoView.ToTable.Rows.Count > 0 Then
                    fila("id_catalogo") = catalogoView.ToTable().Rows(0)("id")
                Else
                    catalogoView.RowFilter = "[catalogo.otro]='" & fila("catalogo") & "'"
                    If catalogoView.ToTable.Rows.Count > 0 Then
                        fila("id_catalogo") = catalogoView.ToTable().Rows(0)("id")
                    Else
                        fila("id_catalogo") = 0
                    End If
                End If
            End If
            catalogoView = Nothing
            ' A null cell's text form equals DBNull's, so these checks turn any remaining null id
            ' into 0.
            If fila("id_catalogo").ToString = DBNull.Value.ToString Then
                fila("id_catalogo") = 0
            End If

            If fila("id_documento.ot").ToString = DBNull.Value.ToString Then
                fila("id_documento.ot") = 0
            End If
            If fila("id_gasto").ToString = DBNull.Value.ToString Then
                fila("id_gasto") = 0
            End If

            ' f_dtt_consultar returns Nothing when no data class exists for the table, and then
            ' the OT and expense ids are both cleared.
            If gastoDataTable Is Nothing Then
                fila("id_documento.ot") = 0
                fila("id_gasto") = 0
            Else
                Dim gastoView As DataView = gastoDataTable.DefaultView
                gastoView.RowStateFilter = DataViewRowState.CurrentRows
                gastoView.RowFilter = "numero=" & fila("gasto")
                If gastoView.ToTable.Rows.Count > 0 Then
                    ' When the expense number plus OT id finds nothing, the filter falls back to
                    ' the number alone and takes the first match.
                    gastoView.RowFilter = "numero=" & fila("gasto") & " and [id_documento.ot]=" & fila("id_documento.ot")
                    If gastoView.ToTable.Rows.Count > 0 Then
                        fila("id_gasto") = gastoView.ToTable().Rows(0)("id_gasto")
                    Else
                        gastoView.RowFilter = "numero=" & fila("gasto")
                        If gastoView.ToTable.Rows.Count > 0 Then
                            fila("id_gasto") = gastoView.ToTable().Rows(0)("id_gasto")
                        Else
                            fila("id_documento.ot") = 0
                            fila("id_gasto") = 0
                        End If
                    End If
                Else

                    ' An expense number that is not found clears only id_gasto and keeps the OT
                    ' id. That row therefore gets the "no existe" message rather than the
                    ' not-associated one.
                    fila("id_gasto") = 0
                End If

                gastoView = Nothing
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resolves the data class by reflection, replacing "." with "_" in the table name, so
    ''' "cat_catalogo.otro" maps to capadatos.samm_datos.cat_catalogo_otro. It then calls that
    ''' class's shared "f_dtt" method, named with the plural form of the table, passing the filter
    ''' and field list. It returns Nothing when the class is not found.
    ''' </summary>
    Private Function f_dtt_consultar(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campos As String) As DataTable
        Dim tipo As Type = Assembly.GetAssembly(GetType(samm_datos.cat_pruebaCheckList_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim metodo As MethodInfo
        Dim dataTable As DataTable = Nothing
        If tipo IsNot Nothing Then
            metodo = tipo.GetMethod("f_dtt" & Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            dataTable = metodo.Invoke(Nothing, {p_str_filtro, "", p_str_campos, ""})
        End If
        Return dataTable
    End Function
    Private Function f_str_registrarDetalleGasto(ByVal p_dtr_fila As DataRow) As String
        Dim resultado As String = ""
        Dim detalleGasto As New gas_detalleGasto(samm_web.web.f_int_usuarioActual)
        Dim otdetalleGasto = New gas_documento_ot_detalleGasto(f_int_clienteAutenticado)
        ' All four value columns must be mapped, otherwise every row returns the selection prompt
        ' and is counted as an error.
        If f_int_valorSeleccionadoDRP(drp_valor) < 0 OrElse f_int_valorSeleccionadoDRP(drp_fecha) < 0 OrElse f_int_valorSeleccionadoDRP(drp_cantidad) < 0 OrElse f_int_valorSeleccionadoDRP(drp_detalle) < 0 Then
            Return Resources.res_controles.seleccione
        End If
        With detalleGasto
            ' Cells are read by the ordinal chosen in each drop-down and converted with CDbl,
            ' CDate and CInt, so the mapped cells must hold convertible values.
            .a_dbl_valor = CDbl(p_dtr_fila(f_int_valorSeleccionadoDRP(drp_valor)))
            .a_dat_fecha_ff = CDate(p_dtr_fila(f_int_valorSeleccionadoDRP(drp_fecha)))
            .a_dbl_cantidad = CDbl(p_dtr_fila(f_int_valorSeleccionadoDRP(drp_cantidad)))
            .a_str_detalleGasto = p_dtr_fila(f_int_valorSeleccionadoDRP(drp_detalle))
            .a_int_id_catalogo = CInt(p_dtr_fila("id_catalogo"))
            .a_int_id_gasto = CInt(p_dtr_fila("id_gasto"))
            resultado = .f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
            ' The OT link is inserted only after the detail insert returns an empty result, and it
            ' takes its detail id from the detail's a_int_id.
            If resultado = "" Then
                otdetalleGasto.a_int_id_documento_ot = CInt(p_dtr_fila("id_documento.ot"))
                otdetalleGasto.a_int_id_detalleGasto = .a_int_id
                otdetalleGasto.a_bol_active = True
                resultado = otdetalleGasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
            End If
        End With
        Return resultado
    End Function
    ''' <summary>
    ''' Runs on every Init, so the upload path, table name and labels are set before any click
    ''' handler needs them. The upload file name carries the current user id so that each user works
    ''' on a separate file.
    ''' </summary>
    Private Sub s_inicializarcontroles()
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") + "gas_detalleGasto_" + samm_web.web.f_int_usuarioActual().ToString + ".xls"
        m_str_tabla = "gas_detalleGasto"
        lbl_cantidad.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_detallerepuesto_cantidad")
        lbl_catalogo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        lbl_detalle.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_documento_ot_detallegasto_id_detallegasto")
        lbl_fecha.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_fecha_ff")
        lbl_gasto.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto")
        lbl_ot.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_documento_ot_detallegasto_id_documento_ot")
        lbl_valor.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_valor")
        lnk_plantilla.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "descargar")
        lnk_otro.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "catalogootro")
    End Sub
    ''' <summary>
    ''' Builds an empty sheet whose headers fit the import. The OT header contains "-", which is how
    ''' s_obtenerIdsDetalle finds the OT column, and "catalogo" and "gasto" are the names it looks
    ''' up.
    ''' </summary>
    Private Sub s_plantillaGasto()
        Dim plantilla As New DataTable

        plantilla.Columns.Add("fecha")
        plantilla.Columns.Add("gasto")
        plantilla.Columns.Add("DocumentoOT(Prefijo de OT+'-'+Numero de OT)")
        plantilla.Columns.Add("detalle")
        plantilla.Columns.Add("catalogo")
        plantilla.Columns.Add("cantidad")
        plantilla.Columns.Add("valor")
        s_exportarExcel(plantilla, "gas_detalleGasto", Nothing)
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        s_inicializarcontroles()
    End Sub

    Protected Sub lnk_otro_Click(sender As Object, e As EventArgs) Handles lnk_otro.Click
        ' Exports the active catalogo.otro entries with their inventory code, which lists values
        ' that the catalogo column can match.
        s_exportarExcel(f_dtt_consultar("cat_catalogo.otro", "active=1", "[catalogo.otro] as 'otro',costo,cat_catalogo_otro_codigoInventario"), "cat_catalogo_otro", Nothing)
    End Sub

    Protected Sub lnk_plantilla_Click(sender As Object, e As EventArgs) Handles lnk_plantilla.Click
        s_plantillaGasto()
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        ' The import needs cargarDrops to have run first, both for the uploaded file and for the
        ' column mappings.
        s_cargarInformacion(f_str_empresaActual())
    End Sub

    Protected Sub imbAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles imbAceptar.Click
        cargarDrops()
    End Sub
End Class
End Namespace
