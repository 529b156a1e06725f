' Builds four label tables and restores a company's saved field choices into check box lists on a
' page that inherits FormularioASPX. Each f_dtt_ function returns a new two-column DataTable. Each
' row pairs a numeric string id with a text read from the res_metadata resource, and
' s_agregarATabla appends the rows one call at a time. s_enlazarParametros first runs
' s_inicializarControlesParametros, then reads the current company's 'param' settings and ticks
' the list items whose values appear in the stored comma-separated lists. When the company has no
' stored rows at all, it ticks every item in five lists instead.
Imports capadatos.samm_datos
Namespace samm_web
Partial Public Class forms_gen_maestros
    Inherits FormularioASPX

#Region "Metodos Web"
    ''' <summary>
    ''' Returns twenty rows with ids "0" through "19" in ascending order. The resource key
    ''' doc_documento_ot_contacto is used for both id "3" and id "16", so those two rows carry the
    ''' same text.
    ''' </summary>
    Public Function f_dtt_OT() As DataTable
        ' Both columns are strings: id holds the number converted with CStr and tt holds the
        ' resource text. s_agregarATabla writes to these exact column names.
        Dim res As New DataTable
        res.Columns.Add("id", GetType(String))
        res.Columns.Add("tt", GetType(String))

        ' Arguments go text first and id second, matching s_agregarATabla's parameter order, so
        ' CStr(0) becomes this row's id.
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento_codigo"), CStr(0))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechasugerida_fh"), CStr(1))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_fechacompromiso_fh"), CStr(2))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_contacto"), CStr(3))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_cargo"), CStr(4))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_direccionubicacion"), CStr(5))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_telefono"), CStr(6))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_fax"), CStr(7))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_email"), CStr(8))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_departamentosolicitud"), CStr(9))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_tercero_proveedor"), CStr(10))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_zona"), CStr(11))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_reclamacionfabrica"), CStr(12))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_entaller"), CStr(13))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_usuario_coordinador"), CStr(14))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_diagnosticoinicial"), CStr(15))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_contacto"), CStr(16))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_duracionestimada"), CStr(17))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_sistema"), CStr(18))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_usuario_asignado"), CStr(19))
        Return res
    End Function
    ''' <summary>
    ''' Returns eleven rows with ids "0" through "10", but they are added out of numeric order, so
    ''' row position does not equal id. For example, the first row has id "1" and the second has id
    ''' "0". Reading this table by row index instead of by id gives a different field.
    ''' </summary>
    Public Function f_dtt_OC() As DataTable
        Dim res As New DataTable
        res.Columns.Add("id", GetType(String))
        res.Columns.Add("tt", GetType(String))

        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador"), CStr(1))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechasugerida_fh"), CStr(0))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_fechapago_ff"), CStr(4))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "cat_listaprecio_porcentajedescuento"), CStr(8))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_id_formapago"), CStr(5))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_iva"), CStr(7))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_catalogo_observaciones"), CStr(3))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_subtotal"), CStr(6))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordenCompra_id_sucursal"), CStr(2))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_total"), CStr(9))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento_codigo"), CStr(10))


        Return res
    End Function
    ''' <summary>
    ''' Returns eighteen rows with ids "0" through "17" in ascending order, each from a distinct
    ''' resource key.
    ''' </summary>
    Public Function f_dtt_SOLN() As DataTable
        Dim res As New DataTable
        res.Columns.Add("id", GetType(String))
        res.Columns.Add("tt", GetType(String))

        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento_codigo"), CStr(0))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh"), CStr(1))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_prioridaddocumento"), CStr(2))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechalimite_fh"), CStr(3))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechasugerida_fh"), CStr(4))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_tercero_cliente"), CStr(5))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_sucursal"), CStr(6))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_zona"), CStr(7))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_id_contacto"), CStr(8))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_solicitante"), CStr(9))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_cargo"), CStr(10))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_direccion"), CStr(11))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_telefono"), CStr(12))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_fax"), CStr(13))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_email"), CStr(14))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_departamentosolicitud"), CStr(15))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_mediosolicitud"), CStr(16))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_tercero_proveedor"), CStr(17))

        Return res
    End Function
    ''' <summary>
    ''' Returns eight rows with ids "0" through "7" in ascending order. The last row's text comes
    ''' from a gas_gasto key rather than an equ_alquiler or doc_documento_alquiler one.
    ''' </summary>
    Public Function f_dtt_ALQ() As DataTable
        Dim res As New DataTable
        res.Columns.Add("id", GetType(String))
        res.Columns.Add("tt", GetType(String))

        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_prioridad"), CStr(0))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_fechalimite_fh"), CStr(1))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_alquiler_codigo"), CStr(2))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_fechacompromiso_ff"), CStr(3))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_fechafin_ff"), CStr(4))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_tipofactura"), CStr(5))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_observaciones"), CStr(6))
        s_agregarATabla(res, f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_id_usuario_asignado"), CStr(7))

        Return res
    End Function
    ''' <summary>
    ''' Creates a row from the table's own schema, fills id and tt, and appends it after any
    ''' existing rows, so callers set row order only by call order. The table must already have
    ''' columns named id and tt, or the indexer throws.
    ''' </summary>
    Private Sub s_agregarATabla(ByRef p_dtt As DataTable, ByVal p_str_tt As String, ByVal p_str_id As String)
        Dim row As DataRow = p_dtt.NewRow()
        row("id") = p_str_id
        row("tt") = p_str_tt
        p_dtt.Rows.Add(row)
    End Sub

#End Region

    ''' <summary>
    ''' Items are only ever set to selected here, never cleared. Any selection already present after
    ''' s_inicializarControlesParametros therefore stays, and stored values can only add to it.
    ''' </summary>
    Private Sub s_enlazarParametros()
        s_inicializarControlesParametros()

        ' The filter limits rows to module 'param' and the company id from f_str_empresaActual,
        ' concatenated into the expression. The same company id is also passed as the last
        ' argument.
        Dim dtt_datos As DataTable = gen_config.f_dttgen_configes("modulo = 'param' and eid=" & f_str_empresaActual(), "eid", "config, valor, descripcion", f_str_empresaActual)
        Dim val As String
        Dim descripcion As String
        ' With no stored rows, every item in chb_camposEquipos, chb_camposOT, chb_camposSolicitud,
        ' chb_camposOC and chb_camposALQ is ticked. chb_camposSolFormn is not ticked here; it is
        ' set only from an OcultarCamposSolicitud row.
        If dtt_datos.Rows.Count = 0 Then
            For Each li As ListItem In chb_camposEquipos.Items
                li.Selected = True
            Next
            For Each li As ListItem In chb_camposOT.Items
                li.Selected = True
            Next
            For Each li As ListItem In chb_camposSolicitud.Items
                li.Selected = True
            Next
            For Each li As ListItem In chb_camposOC.Items
                li.Selected = True
            Next
            For Each li As ListItem In chb_camposALQ.Items
                li.Selected = True
            Next
        End If

        ' Each row's config selects which list its valor applies to. Rows with any other config
        ' value match no case and are ignored.
        For Each row As DataRow In dtt_datos.Rows
            ' CStr throws on a DBNull valor or descripcion, so every stored row needs both values
            ' present.
            val = CStr(row("valor"))
            descripcion = CStr(row("descripcion"))
            Select Case row("config")
                Case "CamposEquipos"
                    ' valor is split on commas without trimming. "2,5" ticks the items valued "2"
                    ' and "5", while "2, 5" yields " 5", which matches no item unless that item's
                    ' value has the leading space. An id that no item has is skipped silently, and
                    ' a repeated id just ticks the same item again.
                    For Each i As String In val.Split(","c)
                        For Each li As ListItem In chb_camposEquipos.Items
                            If i = li.Value Then
                                li.Selected = True
                            End If
                        Next
                    Next
                Case "CamposOT"
                    For Each i As String In val.Split(","c)
                        For Each li As ListItem In chb_camposOT.Items
                            If i = li.Value Then
                                li.Selected = True
                            End If
                        Next
                    Next
                    ' Only a CamposOT row sets this tooltip. Without such a row,
                    ' lbl_diasAlarmaContratos keeps whatever tooltip it already had.
                    lbl_diasAlarmaContratos.ToolTip = descripcion
                Case "CamposSolicitud"
                    For Each i As String In val.Split(","c)
                        For Each li As ListItem In chb_camposSolicitud.Items
                            If i = li.Value Then
                                li.Selected = True
                            End If
                        Next
                    Next
                Case "CamposOC"
                    For Each i As String In val.Split(","c)
                        For Each li As ListItem In chb_camposOC.Items
                            If i = li.Value Then
                                li.Selected = True
                            End If
                        Next
                    Next
                ' Unlike the other keys, this one fills chb_camposSolFormn, which the
                ' empty-settings branch leaves untouched.
                Case "OcultarCamposSolicitud"
                    For Each i As String In val.Split(","c)
                        For Each li As ListItem In chb_camposSolFormn.Items
                            If i = li.Value Then
                                li.Selected = True
                            End If
                        Next
                    Next
                Case "CamposALQ"
                    For Each i As String In val.Split(","c)
                        For Each li As ListItem In chb_camposALQ.Items
                            If i = li.Value Then
                                li.Selected = True
                            End If
                        Next
                    Next
            End Select

        Next
    End Sub

End Class
End Namespace
