' Lists the documents tied to a rental record, taken from its traceability entries and from the
' detail lines of its active rental payments. f_dtt_cargarRegistros gathers the document ids, and
' s_enlazarDocumentos loads those documents sorted by subtype. It then flattens them into a grid
' with a heading row before each subtype group.
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports samm_logica


Namespace samm_componentes
Partial Class controles_equ_inc_documentosAlquiler
    Inherits Componente


    Public Overrides Sub s_enlazar(ByVal p_idAlquiler As Integer)
        MyBase.s_enlazar(p_idAlquiler)
        a_int_idRegistro = p_idAlquiler
        ' An id of 0 or less leaves the grid as it was, without binding.
        If p_idAlquiler > 0 Then
            s_enlazarDocumentos(p_idAlquiler)
        End If

    End Sub

    Private Sub s_enlazarDocumentos(ByVal p_idAlquiler As Integer)
        Dim dtt_doc As DataTable = f_dtt_cargarRegistros(p_idAlquiler)
        Dim dttDocumentos As DataTable = Nothing
        'Documentos de pago de alquiler
        If dtt_doc.Rows.Count > 0 Then
            '  Devuelve todos los documentos ordenados por tipo de documento
            dttDocumentos = doc_documento.f_dttdoc_documentos("id in (" & Miscelanea.f_str_campoToComas(dtt_doc, "id_documento", ",") & ")", "id_subtipoDocumento", "id,documento,prefijo,documento_numero as numero,id_subtipodocumento,doc_subtipoDocumento_subtipoDocumento as subtipo,doc_prioridadDocumento_prioridadDocumento as prioridad,doc_estadoTipoDocumento_estadoTipoDocumento as estado,fecha_fh as fecha,fechaCierre_ff as fechaCierre,doc_subtipoDocumento_id_tipodocumento as id_tipoDocumento", f_str_empresaActual("doc_documento"))
        Else
            ' With no document ids, the grid is rebound without assigning a new source and the
            ' method stops before building the flattened table.
            grd_documentos.DataBind()
            Exit Sub
        End If
        Dim dttDocumentosPagos As New DataTable
        dttDocumentosPagos.Columns.Add("id")
        dttDocumentosPagos.Columns.Add("documento")    ' Nombre del documento
        dttDocumentosPagos.Columns.Add("documento_todo")    ' Nombre del documento
        dttDocumentosPagos.Columns.Add("numero")    ' Número del documento
        dttDocumentosPagos.Columns.Add("estado")    ' Estado del documento
        dttDocumentosPagos.Columns.Add("prioridad")    ' Prioridad del documento
        dttDocumentosPagos.Columns.Add("fecha")    ' Fecha del documento
        dttDocumentosPagos.Columns.Add("fechaCierre")    ' Fecha de cierre del documento
        dttDocumentosPagos.Columns.Add("lnk")   ' Link del documento

        Dim intSubTipoDocP As Integer = 0
        Dim drNewP As DataRow

        ' The documents arrive sorted by id_subtipoDocumento, so a heading row (id 0, only the
        ' subtype name) is inserted whenever the subtype changes. Subtypes 4, 4, 9 give heading,
        ' document, document, heading, document. Because intSubTipoDocP starts at 0, the first
        ' document opens a group unless its subtype is 0.
        For Each dr As DataRow In dttDocumentos.Rows
            drNewP = dttDocumentosPagos.NewRow
            ' Si el nuevo subtipodoc
            If intSubTipoDocP <> dr("id_subtipoDocumento") Then
                intSubTipoDocP = dr("id_subtipoDocumento")
                ' A la línea de documento le añadimos el subtipodocumento
                drNewP("id") = 0
                drNewP("documento") = dr("subtipo")
                drNewP("numero") = ""
                drNewP("estado") = ""
                drNewP("prioridad") = ""
                drNewP("fecha") = ""
                drNewP("fechaCierre") = ""
                drNewP("lnk") = ""
                dttDocumentosPagos.Rows.Add(drNewP)
                drNewP = dttDocumentosPagos.NewRow
            End If


            ' Añadimos el documento en sí como siguiente línea
            drNewP("id") = dr("id")
            ' Document names are indented with f_str_espacios(3) and cut to 50 characters, the
            ' indent included. The full name stays in documento_todo.
            Dim documento As String = samm_logica.Miscelanea.f_str_espacios(3) & dr("documento")
            drNewP("documento_todo") = dr("documento")

            If documento.Length > 50 Then
                documento = documento.Substring(0, 50)
            End If

            drNewP("documento") = documento
            drNewP("numero") = dr("prefijo") & "-" & dr("numero")
            drNewP("estado") = dr("estado")
            drNewP("prioridad") = dr("prioridad")
            drNewP("fecha") = dr("fecha")
            drNewP("fechaCierre") = dr("fechaCierre")

            ' The page name comes from the enu_tipoDocumento member name for the document's type
            ' id.
            drNewP("lnk") = "../../forms/doc/doc_documento_" & CType(dr("id_tipoDocumento"), enu_tipoDocumento).ToString & ".aspx?id=" & dr("id")

            dttDocumentosPagos.Rows.Add(drNewP)
        Next

        grd_documentos.DataSource = dttDocumentosPagos
        grd_documentos.DataBind()

    End Sub

    ''' <summary>
    ''' Collects the distinct document ids from traceability and from the active payments of the
    ''' rental. After Merge, an id found in both sources can appear twice, which does not duplicate
    ''' results when the ids are used in an IN list.
    ''' </summary>
    Public Function f_dtt_cargarRegistros(ByVal p_int_alquiler As Integer) As DataTable
        Dim dtt As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("[id_documento.alquiler]=" & p_int_alquiler, "id_documento", "distinct id_documento", f_str_empresaActual("equ_trazabilidad"))
        ' La añadimos los documentos de los pagos

        dtt.Merge(equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoAlquiler in(select id from equ_pagoAlquiler where  active =1 and [id_documento.alquiler]=" & p_int_alquiler & ")",
                                                                         "id_documento", "distinct id_documento", f_str_empresaActual()))

        Return dtt

    End Function

End Class
End Namespace
