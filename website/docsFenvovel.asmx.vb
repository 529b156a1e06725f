' Turns DataSets sent to the web service into stored documents: table 0 holds one requisition
' header row and an optional table 1 holds item rows. f_str_crearRequisicion resolves each code
' column to an id through f_int_buscarValor, checks that a document flow exists for the target
' subtype (starting from a parent document's subtype and state when one is named), inserts the
' header, then appends the messages from replication, detail insertion and totalization into one
' string. f_str_detalleDocumentoALQ builds and inserts one item per row and, on request, asks the
' configuration factory to create elements for an ALQ id. Both pass the shared fields m_str_uid
' and m_str_eid to their inserts and queries. An empty message string means a step succeeded.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data
Imports capadatos
Imports fenvovel_logica
Imports capadatos.fenvovel_datos

Partial Public Class docsFenvovel
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Passed as the first argument to every insert and to the state change.
    ''' </summary>
    Private m_str_uid As String
    ''' <summary>
    ''' Passed as the eid to every filtered query, insert and totalization in this class.
    ''' </summary>
    Private m_str_eid As String
    ''' <summary>
    ''' Read only when creating elements from item rows.
    ''' </summary>
    Private m_int_idUsuario As Integer

    ''' <summary>
    ''' Returns "OK|prefix-number|id" on success, for example "OK|REQ-15|902" for prefix REQ, number
    ''' 15 and id 902. Otherwise it returns the subtype check message, "error_flujoDocumento", or a
    ''' text starting "No se inserto".
    ''' </summary>
    Private Function f_str_crearRequisicion(ByVal p_dts As DataSet) As String
        Dim t_str_result As String = ""

        Dim t_obj_documento As New doc_documento_requisicion(0)
        t_obj_documento.a_bol_active = True
        Dim t_str_verificar As String = ""

        ' This line and every lookup up to the Try run outside the handler. An empty header table
        ' throws to the caller instead of returning a message.
        Dim t_row As DataRow = p_dts.Tables(0).Rows(0)

        ' A blank prefix falls back to the requisition subtype. IIf evaluates both branches, so
        ' the lookup also runs when the prefix is empty.
        t_obj_documento.a_int_id_subtipoDocumento = IIf(t_row("prefijo").ToString() <> "", Me.f_int_buscarValor("prefijo", t_row("prefijo"), "doc_subtipoDocumento"), samcore.enu_subtipoDocumento.requisicion)
        t_str_verificar = Me.f_str_verificarSubtipo(m_enu_tabla.doc_documento_requisicion.ToString(), t_obj_documento.a_int_id_subtipoDocumento)

        ' A non-empty verification message is returned unchanged, before any query or insert.
        If t_str_verificar <> "" Then
            Return t_str_verificar
        End If

        ' The prefix comes from the subtype record, not from the input row.
        t_obj_documento.a_str_prefijo = New doc_subtipoDocumento(t_obj_documento.a_int_id_subtipoDocumento, 1).a_str_prefijo

        Try
            ' The priority must be active and belong to document type 3, the same type used for
            ' the NUE state below. A code with no match makes Rows(0) throw, and that is returned
            ' as a message.
            t_obj_documento.a_int_id_prioridadDocumento = If(t_row("prioridadDocumento").ToString() <> "",
                                                            f_dtt_consultar("doc_prioridadDocumento", "id_tipoDocumento=" & 3 & " and active=1 and prioridadDocumento_codigo='" & t_row("prioridadDocumento").ToString().Replace("'", "''") & "'", "id").Rows(0)("id"), 0)
        Catch ex As Exception
            Return "No se inserto documento y detalle: " & ex.Message
        End Try

        ' A blank client code leaves the client id at 0.
        t_obj_documento.a_int_id_tercero_cliente = If(t_row("tercero_cliente").ToString() <> "",
                                                 Me.f_int_buscarValor("tercero_codigo", t_row("tercero_cliente"), "ter_tercero"), 0)

        'Si viene sucursal creo su id
        If t_row.Table.Columns.Contains("sucursal") Then
            ' When the column exists but is blank, the branch id is 0 and no fallback lookup
            ' happens.
            t_obj_documento.a_int_id_sucursal = If(t_row("sucursal").ToString() <> "",
                                                    Me.f_int_buscarValor("sucursal_codigo", t_row("sucursal"), "ter_sucursal"), 0)
        Else
            'Sino tomo la principal
            Dim dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & t_obj_documento.a_int_id_tercero_cliente, "", "id", m_str_eid)
            If dtt_sucursales.Rows.Count > 0 Then
                t_obj_documento.a_int_id_sucursal = dtt_sucursales.Rows(0)("id")
            Else
                t_obj_documento.a_int_id_sucursal = 0
            End If
        End If

        ' The date chosen here also feeds the deadline calculation further down.
        If t_row.Table.Columns.Contains("fecha") Then
            t_obj_documento.a_dat_fecha_fh = t_row("fecha")
        Else
            t_obj_documento.a_dat_fecha_fh = Now()
        End If

        If t_row.Table.Columns.Contains("fechaSugerida") Then
            t_obj_documento.a_dat_fechaSugerida_fh = t_row("fechaSugerida")
        End If

        ' The close date always gets a fixed early value on insert.
        t_obj_documento.a_dat_fechaCierre_ff = New Date(1900, 1, 1)

        If t_row.Table.Columns.Contains("documento") Then
            ' The same text fills documento_requisicion and asunto. A non-empty asunto column
            ' later overrides the subject.
            t_obj_documento.a_str_documento = IIf(t_row("documento").ToString() <> "", t_row("documento"), "")
            t_obj_documento.a_str_documento_requisicion = t_obj_documento.a_str_documento
            t_obj_documento.a_str_asunto = t_obj_documento.a_str_documento
        Else
            t_obj_documento.a_str_documento = ""
            t_obj_documento.a_str_documento_requisicion = ""
            t_obj_documento.a_str_asunto = ""
        End If

        If t_row.Table.Columns.Contains("documento_codigo") Then
            t_obj_documento.a_str_documento_codigo = IIf(t_row("documento_codigo").ToString() <> "", t_row("documento_codigo"), "")
        Else
            t_obj_documento.a_str_documento_codigo = ""
        End If

        If t_row.Table.Columns.Contains("tercero_proveedor") Then
            t_obj_documento.a_int_id_tercero_proveedor = If(t_row("tercero_proveedor").ToString() <> "",
                                                 Me.f_int_buscarValor("tercero_codigo", t_row("tercero_proveedor"), "ter_tercero"), 0)
        End If

        If t_row.Table.Columns.Contains("moneda") Then
            t_obj_documento.a_int_id_moneda = If(t_row("moneda").ToString() <> "",
                                                 Me.f_int_buscarValor("moneda_codigo", t_row("moneda"), "gen_moneda"), 0)
        Else
            ' A missing column gives currency 1. A column that is present but blank gives 0.
            t_obj_documento.a_int_id_moneda = 1
        End If

        If t_row.Table.Columns.Contains("telefonoEntrega") Then
            t_obj_documento.a_str_telefonoEntrega = IIf(t_row("telefonoEntrega").ToString() <> "", t_row("telefonoEntrega"), "")
        End If

        If t_row.Table.Columns.Contains("direccionEntrega") Then
            t_obj_documento.a_str_direccionEntrega = IIf(t_row("direccionEntrega").ToString() <> "", t_row("direccionEntrega"), "")
        End If

        If t_row.Table.Columns.Contains("asunto") Then
            t_obj_documento.a_str_asunto = IIf(t_row("asunto").ToString() <> "", t_row("asunto"), "")
        End If

        If t_row.Table.Columns.Contains("observaciones") Then
            t_obj_documento.a_str_observaciones = IIf(t_row("observaciones").ToString() <> "", t_row("observaciones"), "")
        End If

        If t_row.Table.Columns.Contains("solicitante") Then
            t_obj_documento.a_str_solicitante = IIf(t_row("solicitante").ToString() <> "", t_row("solicitante"), "")
        End If

        Dim t_obj_documentoTraido As doc_documento = Nothing

        If t_row.Table.Columns.Contains("documento_padre") Then
            ' The value is expected as "PREFIX-NUMBER". For "RQ-45" the filter becomes
            ' prefijo='RQ' AND documento_numero=45. Without a dash or a numeric second part, no
            ' parent is loaded and the parent id is left as it was.
            Dim t_str_documento_padre As String = t_row("documento_padre")
            Dim t_int_documento_numero As Integer
            If t_str_documento_padre.Contains("-") AndAlso Integer.TryParse(t_str_documento_padre.Split("-")(1), t_int_documento_numero) Then
                Dim t_dtt_docs As DataTable = doc_documento.f_dttdoc_documentos("prefijo='" & t_str_documento_padre.Split("-")(0).Replace("'", "''") & "' AND documento_numero=" & t_int_documento_numero, "", "id", m_str_eid)

                'Obtener el id
                If t_dtt_docs.Rows.Count > 0 Then
                    t_obj_documento.a_int_id_documento = t_dtt_docs.Rows(0)("id")
                    ' Once loaded, the parent decides the flow check below and triggers the state
                    ' change after insert.
                    t_obj_documentoTraido = New doc_documento(t_obj_documento.a_int_id_documento, 0)
                End If
            End If
        Else
            t_obj_documento.a_int_id_documento = 0
        End If

        ' The deadline is derived from the priority id and the document date chosen above.
        t_obj_documento.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(t_obj_documento.a_int_id_prioridadDocumento,
                                                                                      t_obj_documento.a_dat_fecha_fh, New equ_equipo(-1))

        ' The number is 0 before insert. The real number is read back from the stored record after
        ' success.
        t_obj_documento.a_int_documento_numero = 0
        t_obj_documento.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("NUE", 3, t_obj_documento.f_str_getEid())

        Try

            Dim t_dtt_flujos As DataTable
            'Verificar que exista el flujo del doc.
            If t_obj_documentoTraido IsNot Nothing Then
                ' The parent's current subtype and state form the flow's origin. A parent in a
                ' state with no configured flow to this subtype blocks the insert.
                t_dtt_flujos = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & t_obj_documentoTraido.a_int_id_subtipoDocumento &
                                                                           " AND id_estadoTipoDocumento_origen=" & t_obj_documentoTraido.a_int_id_estadoTipoDocumento &
                                                                           " AND id_subtipoDocumento_destino=" & t_obj_documento.a_int_id_subtipoDocumento,
                                                                           "", "id_estadoTipoDocumento_resultado,replicarItems", m_str_eid)
            Else
                ' Origin 0/0 selects flows that create this subtype without a parent document.
                t_dtt_flujos = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=0" &
                                                                           " AND id_estadoTipoDocumento_origen=0" &
                                                                           " AND id_subtipoDocumento_destino=" & t_obj_documento.a_int_id_subtipoDocumento,
                                                                           "", "id_estadoTipoDocumento_resultado,replicarItems", m_str_eid)
            End If

            'Inserto si existe flujo
            If t_dtt_flujos.Rows.Count <> 0 Then
                ' Continues only when the header insert returns an empty message. Otherwise that
                ' message is the result.
                t_str_result = t_obj_documento.f_strInsertar(m_str_uid, m_str_eid, Nothing)

                If t_str_result = "" Then

                    If t_obj_documentoTraido IsNot Nothing Then
                        ' Assignment, not concatenation, so this message starts the accumulated
                        ' result.
                        t_str_result = Documento.f_str_cambiarEstadoDocumentoyReplicarItems(t_obj_documento, m_str_eid, m_str_eid, m_str_eid, m_str_uid, 0)
                    End If

                    ' Detail, replication and totalization messages are joined. Any non-empty part
                    ' turns the result into a failure text.
                    If p_dts.Tables.Count > 1 Then
                        t_str_result = t_str_result & Me.f_str_detalleDocumento(p_dts.Tables(1), t_obj_documento)
                    End If

                    ' Totalization runs even when detail insertion reported errors.
                    t_str_result = t_str_result & Documento.f_str_totalizarDocumento(t_obj_documento.a_int_id, True, m_str_eid, 0)

                    If t_str_result = "" Then
                        ' Reloads the stored document to get the prefix and the number assigned
                        ' during insert.
                        Dim t_obj_documento_insertado As New doc_documento(t_obj_documento.a_int_id, 0)
                        t_str_result = "OK|" & t_obj_documento_insertado.a_str_prefijo & "-" & t_obj_documento_insertado.a_int_documento_numero & "|" & t_obj_documento_insertado.a_int_id
                    Else
                        ' The header is already stored at this point, and nothing here removes it.
                        t_str_result = "No se inserto detalle: " & t_str_result
                    End If
                End If
            Else
                ' Returned before any insert, so nothing is stored when no flow matches.
                Return "error_flujoDocumento"
            End If

        Catch ex As Exception
            ' Exceptions from the flow query onward land here. The header may already exist.
            t_str_result = "No se inserto documento y detalle: " & ex.Message
        End Try

        Return t_str_result

    End Function

    ''' <summary>
    ''' Inserts one item per row of p_dtt and returns every insert message joined together, empty
    ''' when all succeed. Rows whose catalog resolves to 0 are skipped silently. t_str_idAlq is only
    ''' passed on to element creation.
    ''' </summary>
    Public Function f_str_detalleDocumentoALQ(ByRef p_dtt As DataTable, ByRef t_obj_documento As doc_documento, ByRef t_str_idAlq As Integer) As String
        Dim t_str_result As String = ""
        For Each t_row As DataRow In p_dtt.Rows
            Dim t_obj_item As New doc_itemDocumento(0)
            t_obj_item.a_int_id_documento = t_obj_documento.a_int_id

            'CATALOGO
            If t_row.Table.Columns.Contains("catalogo") Then
                t_obj_item.a_int_id_catalogo = If(t_row("catalogo").ToString() <> "",
                                                  Me.f_int_buscarValor("codigoInventario", t_row("catalogo"), "cat_catalogo"), 0)
                ' The catalog name becomes the default item name. A non-empty itemDocumento column
                ' replaces it.
                t_obj_item.a_str_itemDocumento = New cat_catalogo(t_obj_item.a_int_id_catalogo, 0).a_str_catalogo
            Else
                t_obj_item.a_int_id_catalogo = 0
            End If
            ' The integer id is tested as a Boolean, so any non-zero id passes. A missing, blank
            ' or unknown catalog yields 0 and the row is skipped.
            If t_obj_item.a_int_id_catalogo Then
                ' This branch id is used only for element creation, not stored on the item.
                Dim t_str_idSucursal As Integer
                If t_row.Table.Columns.Contains("sucursal") Then
                    t_str_idSucursal = If(t_row("sucursal").ToString() <> "",
                                                   Me.f_int_buscarValor("sucursal_codigo", t_row("sucursal"), "ter_sucursal"), 0)
                Else
                    t_str_idSucursal = 0
                End If


                'ITEMDOCUMENTO
                If t_row.Table.Columns.Contains("itemDocumento") AndAlso t_row("itemDocumento").ToString() <> "" Then
                    t_obj_item.a_str_itemDocumento = t_row("itemDocumento")
                Else
                    ' Keeps the catalog name, or an empty string if it is Nothing.
                    t_obj_item.a_str_itemDocumento = If(t_obj_item.a_str_itemDocumento, "")
                End If

                'ITEMDOCUMENTO_CODIGO
                If t_row.Table.Columns.Contains("itemDocumento_codigo") Then
                    t_obj_item.a_str_itemDocumento_codigo = IIf(t_row("itemDocumento_codigo").ToString() <> "",
                                                        t_row("itemDocumento_codigo"), "")
                Else
                    t_obj_item.a_str_itemDocumento_codigo = ""
                End If

                If t_row.Table.Columns.Contains("documento_codigo") Then
                    ' A non-empty documento_codigo attaches the item to another document instead
                    ' of t_obj_documento.
                    t_obj_item.a_int_id_documento = If(t_row("documento_codigo").ToString() <> "",
                                                  Me.f_int_buscarValor("documento_codigo", t_row("documento_codigo"), "doc_documento"), 0)
                End If

                If t_row.Table.Columns.Contains("bodega") Then
                    t_obj_item.a_int_id_bodega = If(t_row("bodega").ToString() <> "",
                                                Me.f_int_buscarValor("bodega_codigo", t_row("bodega"), "gen_bodega"), 0)
                Else
                    t_obj_item.a_int_id_bodega = 0
                End If

                'CENTROCOSTO
                If t_row.Table.Columns.Contains("centroCosto") Then
                    t_obj_item.a_int_id_centroCosto = If(t_row("centroCosto").ToString() <> "",
                                                         Me.f_int_buscarValor("centroCosto_codigo", t_row("centroCosto"), "doc_centroCosto"), 0)
                Else
                    t_obj_item.a_int_id_centroCosto = 0
                End If


                If t_row.Table.Columns.Contains("cantidad") Then
                    ' CDbl throws on non-numeric text. Nothing catches it here, so the whole call
                    ' fails partway through the rows.
                    t_obj_item.a_dbl_cantidadPlaneado = If(t_row("cantidad").ToString() <> "",
                                                      CDbl(t_row("cantidad")), 0)
                Else
                    t_obj_item.a_dbl_cantidadPlaneado = 0
                End If

                Dim t_obj_catalogo As New cat_catalogo(t_obj_item.a_int_id_catalogo, 0)

                ' An explicit unit price wins. Otherwise only documents whose type is an exit get
                ' a computed price; for other types the item keeps its default value.
                If t_row.Table.Columns.Contains("valorUnitario") Then
                    t_obj_item.a_dbl_valorUnitarioPlaneado = If(t_row("valorUnitario").ToString() <> "",
                                                      CDbl(t_row("valorUnitario")), 0)
                ElseIf (New doc_tipoDocumento(t_obj_documento.a_int_id_tipodocumento(), 0).a_bol_esSalida) Then

                    'Obtener el valor del articulo usando la tarifa de ser necesario.
                    t_obj_item.a_dbl_valorUnitarioPlaneado = Documento.f_dbl_cobrar(t_obj_catalogo, t_obj_item, t_obj_documento.a_int_id_tipodocumento(), m_str_uid, m_str_eid, 0)
                End If
                If t_row.Table.Columns.Contains("descuento") Then
                    t_obj_item.a_dbl_porcdto = If(t_row("descuento").ToString() <> "",
                                                  t_row("descuento"), 0)
                Else
                    t_obj_item.a_dbl_porcdto = 0
                End If

                If t_row.Table.Columns.Contains("subTotal") Then
                    t_obj_item.a_dbl_subtotalPlaneado = If(t_row("subTotal").ToString() <> "",
                                                           t_row("subTotal"), 0)
                Else
                    ' The subtotal takes off a percentage discount. For example, 4 × 25 = 100, and
                    ' a 10 discount gives 100 − 10 = 90.
                    t_obj_item.a_dbl_subtotalPlaneado = (t_obj_item.a_dbl_cantidadPlaneado * t_obj_item.a_dbl_valorUnitarioPlaneado)
                    t_obj_item.a_dbl_subtotalPlaneado -= t_obj_item.a_dbl_subtotalPlaneado * t_obj_item.a_dbl_porcdto / 100
                End If


                If t_row.Table.Columns.Contains("iva") Then
                    t_obj_item.a_dbl_porciva = If(t_row("iva").ToString() <> "",
                                                  t_row("iva"), 0)
                Else
                    ' Without an iva column, the rate is the value of the catalog's tax.
                    Dim t_obj_imp As New gen_impuesto(t_obj_catalogo.a_int_id_impuesto, 0)
                    t_obj_item.a_dbl_porciva = t_obj_imp.a_dbl_valor
                End If

                If t_row.Table.Columns.Contains("ivaPlaneado") Then
                    t_obj_item.a_dbl_ivaPlaneado = If(t_row("ivaPlaneado").ToString() <> "",
                                                      t_row("ivaPlaneado"), 0)
                Else
                    ' For example, 90 × 19 / 100 = 17.1 of tax, which gives a total of 107.1
                    ' below.
                    t_obj_item.a_dbl_ivaPlaneado = t_obj_item.a_dbl_subtotalPlaneado * t_obj_item.a_dbl_porciva / 100
                End If

                If t_row.Table.Columns.Contains("total") Then
                    t_obj_item.a_dbl_totalPlaneado = If(t_row("total").ToString() <> "",
                                                        t_row("total"), 0)
                Else
                    ' Only computed when no total column is sent. Sent totals are not checked
                    ' against subtotal and tax.
                    t_obj_item.a_dbl_totalPlaneado = (t_obj_item.a_dbl_subtotalPlaneado + t_obj_item.a_dbl_ivaPlaneado)
                End If

                If t_row.Table.Columns.Contains("detalle") Then
                    t_obj_item.a_str_detalle = If(t_row("detalle").ToString() <> "",
                                                  t_row("detalle"), "")
                End If

                ' Messages are appended with no separator.
                t_str_result &= t_obj_item.f_strInsertar(m_str_uid, m_str_eid, Nothing)

                ' Needs crearElementos equal to 1 and a sucursal column. Elements are created even
                ' if the item insert above returned an error.
                If t_row.Table.Columns.Contains("crearElementos") AndAlso t_row("crearElementos") = 1 AndAlso t_row.Table.Columns.Contains("sucursal") Then
                    Dim t_conf As samcore.IConfiguracion = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion()
                    Dim t_int_idEquipo As Integer = 0
                    If t_row.Table.Columns.Contains("id_equipo") Then
                        ' The equipment id is kept only when exactly one active equipment has that
                        ' serial; otherwise 0 is passed.
                        Dim t_dtt_equipo As DataTable = equ_equipo.f_dttequ_equipos(" active = 1 and equipo_serial = '" & t_row("id_equipo").ToString().Replace("'", "''") & "'", "", "", m_str_eid)
                        If t_dtt_equipo.Rows.Count = 1 Then
                            t_int_idEquipo = t_dtt_equipo.Rows(0)("id")
                        End If
                    End If

                    ' The raw cantidad value is passed, not the parsed quantity, so this line
                    ' needs the cantidad column to exist.
                    t_conf.f_str_crearElementos(t_str_idAlq, t_obj_item.a_int_id_catalogo, m_int_idUsuario,
                                                            t_obj_documento.a_int_id_tercero_cliente, t_str_idSucursal, t_row("cantidad"), m_str_eid, m_str_uid, t_int_idEquipo)

                End If

            End If

        Next
        ' Empty when every item insert returned an empty message.
        Return t_str_result
    End Function

End Class
