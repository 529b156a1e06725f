' Builds and inserts quotations, work orders, inventory entries, inventory exits and requisitions
' from a DataSet. The first row of Tables(0) is the header and the optional Tables(1) holds the
' detail lines. Each creator fills a typed document from header columns, turning codes into ids
' with f_int_buscarValor. The document is then inserted in state NUE, linked to a parent given as
' "PREFIJO-NUMERO", given its detail and totalized. The quotation path does this inline and may
' also approve the quote, while the other four share f_str_insertarDocumentoWS and read optional
' columns through f_str_columnaWS and f_int_sucursalWS. Every path uses the class members
' m_str_uid and m_str_eid and returns "OK|prefijo-numero|id" or a message.
Imports samm_logica.Documento
Imports capadatos
Imports capadatos.samm_datos
Imports samcore

Partial Public Class docsSamm
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Reads only the header row, so Tables(0) must have at least one row. The columns
    ''' "prioridadDocumento" and "tercero_cliente" are read without a Contains check, so they must
    ''' be present; every other header column is optional.
    ''' </summary>
    Private Function f_str_crearCotizacion(p_dts As DataSet) As String
        Dim str_resultado As String = ""
        Dim o_doc As New doc_documento_cotizacion
        o_doc.a_bol_active = True
        Dim str_verificar_tipo As String = ""
        Dim row_cabecera As DataRow = p_dts.Tables(0).Rows(0)

        'VERIFICACIONES
        If row_cabecera.Table.Columns.Contains("subtipoCotizacion") Then
            ' IIf evaluates both branches, so f_int_buscarValor runs even for an empty code. When
            ' the code is empty its result is discarded and the Cotizacion subtype is used. A
            ' non-empty verification message is returned before anything is inserted.
            o_doc.a_int_id_subtipoDocumento = IIf(row_cabecera("subtipoCotizacion").ToString <> "", f_int_buscarValor("subtipoDocumento_codigo", row_cabecera("subtipoCotizacion"), "doc_subtipoDocumento"), enu_subtipoDocumento.Cotizacion)
            str_verificar_tipo = f_str_verificarSubtipo(m_enu_tabla.doc_documento_cotizacion.ToString(), o_doc.a_int_id_subtipoDocumento)
            If str_verificar_tipo <> "" Then
                Return str_verificar_tipo
            End If
        End If
        ' When both subtype columns are present, this one runs second, so its subtype overwrites
        ' the one from "subtipoCotizacion" and is verified again.
        If row_cabecera.Table.Columns.Contains("subtipoDocumento") Then
            o_doc.a_int_id_subtipoDocumento = IIf(row_cabecera("subtipoDocumento").ToString <> "", f_int_buscarValor("subtipoDocumento_codigo", row_cabecera("subtipoDocumento"), "doc_subtipoDocumento"), enu_subtipoDocumento.Cotizacion)
            str_verificar_tipo = f_str_verificarSubtipo(m_enu_tabla.doc_documento_cotizacion.ToString(), o_doc.a_int_id_subtipoDocumento)
            If str_verificar_tipo <> "" Then
                Return str_verificar_tipo
            End If
        End If
        ' The prefix comes from the resolved subtype record, so this must run after both subtype
        ' checks.
        o_doc.a_str_prefijo = CType(New doc_subtipoDocumento(o_doc.a_int_id_subtipoDocumento, 1), doc_subtipoDocumento).a_str_prefijo
        o_doc.a_int_id_prioridadDocumento = 0
        If row_cabecera("prioridadDocumento").ToString <> "" Then
            ' Single quotes in the code are doubled to keep it inside the SQL literal. If no
            ' active priority matches, the priority stays at the 0 set above.
            Dim dtt_prioridad As DataTable = f_dtt_consultar("doc_prioridadDocumento", "id_tipoDocumento=" & enu_subtipoDocumento.Cotizacion & " and active=1 and prioridadDocumento_codigo='" & row_cabecera("prioridadDocumento").ToString.Replace("'", "''") & "'", "id")
            If dtt_prioridad.Rows.Count > 0 Then o_doc.a_int_id_prioridadDocumento = dtt_prioridad.Rows(0)("id")
        End If
        ' An empty client code gives 0. Because of IIf, the lookup still runs with the empty
        ' value.
        o_doc.a_int_id_tercero_cliente = IIf(row_cabecera("tercero_cliente").ToString <> "", f_int_buscarValor("tercero_codigo", row_cabecera("tercero_cliente"), "ter_tercero"), 0)
        If row_cabecera.Table.Columns.Contains("sucursal") Then
            o_doc.a_int_id_sucursal = IIf(row_cabecera("sucursal").ToString <> "", f_int_buscarValor("sucursal_codigo", row_cabecera("sucursal"), "ter_sucursal"), 0)
        Else
            ' Without a "sucursal" column, the branch is the first row returned for the client.
            ' This includes a client of 0, and a query with no rows gives 0.
            Dim dtt_sucursal As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & o_doc.a_int_id_tercero_cliente, "", "id", m_str_eid)
            If dtt_sucursal.Rows.Count > 0 Then
                o_doc.a_int_id_sucursal = dtt_sucursal.Rows(0)("id")
            Else
                o_doc.a_int_id_sucursal = 0
            End If
        End If
        If row_cabecera.Table.Columns.Contains("moneda") Then
            ' An absent column falls back to currency 1, but a present, empty column gives 0.
            o_doc.a_int_id_moneda = IIf(row_cabecera("moneda").ToString <> "", f_int_buscarValor("moneda_codigo", row_cabecera("moneda"), "gen_moneda"), 0)
        Else
            o_doc.a_int_id_moneda = 1
        End If
        If row_cabecera.Table.Columns.Contains("fecha") Then
            ' The cell value is converted to a date on assignment; without the column, the current
            ' time is used.
            o_doc.a_dat_fecha_fh = row_cabecera("fecha")
        Else
            o_doc.a_dat_fecha_fh = Now
        End If
        If row_cabecera.Table.Columns.Contains("fechaSugerida") Then
            o_doc.a_dat_fechaSugerida_fh = row_cabecera("fechaSugerida")
        End If
        ' The closing date is set to 1 January 1900 rather than left at the DateTime default.
        o_doc.a_dat_fechaCierre_ff = New DateTime(1900, 1, 1)
        If row_cabecera.Table.Columns.Contains("equipo") Then
            o_doc.a_int_id_equipo = IIf(row_cabecera("equipo").ToString <> "", f_int_buscarValor("equipo_serial", row_cabecera("equipo"), "equ_equipo"), 0)
        Else
            o_doc.a_int_id_equipo = 0
        End If
        If row_cabecera.Table.Columns.Contains("email") Then
            o_doc.a_str_email = row_cabecera("email")
        Else
            o_doc.a_str_email = ""
        End If

        If row_cabecera.Table.Columns.Contains("usuario_asesor") Then
            o_doc.a_int_id_usuario_asesor = IIf(row_cabecera("usuario_asesor").ToString <> "", f_int_buscarValor("usuario_codigo", row_cabecera("usuario_asesor"), "seg_usuario"), 0)
        Else
            o_doc.a_int_id_usuario_asesor = 0
        End If

        If row_cabecera.Table.Columns.Contains("documento") Then
            o_doc.a_str_documento = IIf(row_cabecera("documento").ToString <> "", row_cabecera("documento"), "")
            ' The same document text is copied into the quotation-specific document field.
            o_doc.a_str_documento_cotizacion = CType(o_doc, doc_documento_cotizacion).a_str_documento
        Else
            o_doc.a_str_documento = ""
            CType(o_doc, doc_documento_cotizacion).a_str_documento_cotizacion = ""
        End If
        If row_cabecera.Table.Columns.Contains("documento_codigo") Then
            o_doc.a_str_documento_codigo = IIf(row_cabecera("documento_codigo").ToString <> "", row_cabecera("documento_codigo"), "")
        Else
            o_doc.a_str_documento_codigo = ""
        End If
        If row_cabecera.Table.Columns.Contains("contacto") Then
            CType(o_doc, doc_documento_cotizacion).a_str_contacto = IIf(row_cabecera("contacto").ToString <> "", row_cabecera("contacto"), "")
        Else
            CType(o_doc, doc_documento_cotizacion).a_str_contacto = ""
        End If
        If row_cabecera.Table.Columns.Contains("cargo") Then
            CType(o_doc, doc_documento_cotizacion).a_str_cargo = IIf(row_cabecera("cargo").ToString <> "", row_cabecera("cargo"), "")
        Else
            CType(o_doc, doc_documento_cotizacion).a_str_cargo = ""
        End If
        If row_cabecera.Table.Columns.Contains("validez") Then
            ' Validity, like version below, takes the cell value converted to Integer. An empty
            ' cell gives 0.
            CType(o_doc, doc_documento_cotizacion).a_int_validez = IIf(row_cabecera("validez").ToString <> "", row_cabecera("validez"), 0)
        Else
            CType(o_doc, doc_documento_cotizacion).a_int_validez = 0
        End If
        If row_cabecera.Table.Columns.Contains("encabezado") Then
            CType(o_doc, doc_documento_cotizacion).a_str_encabezado = IIf(row_cabecera("encabezado").ToString <> "", row_cabecera("encabezado"), "")
        Else
            CType(o_doc, doc_documento_cotizacion).a_str_encabezado = ""
        End If
        If row_cabecera.Table.Columns.Contains("condiciones") Then
            CType(o_doc, doc_documento_cotizacion).a_str_condiciones = IIf(row_cabecera("condiciones").ToString <> "", row_cabecera("condiciones"), "")
        Else
            CType(o_doc, doc_documento_cotizacion).a_str_condiciones = ""
        End If
        If row_cabecera.Table.Columns.Contains("notas") Then
            CType(o_doc, doc_documento_cotizacion).a_str_notas = IIf(row_cabecera("notas").ToString <> "", row_cabecera("notas"), "")
        Else
            CType(o_doc, doc_documento_cotizacion).a_str_notas = ""
        End If
        If row_cabecera.Table.Columns.Contains("version") Then
            ' An empty version cell gives 0, while an absent column gives 1.
            CType(o_doc, doc_documento_cotizacion).a_int_version = IIf(row_cabecera("version").ToString <> "", row_cabecera("version"), 0)
        Else
            CType(o_doc, doc_documento_cotizacion).a_int_version = 1
        End If

        Dim o_doc_padre As doc_documento = Nothing
        If row_cabecera.Table.Columns.Contains("documento_padre") Then
            ' The parent is written as "PREFIJO-NUMERO". For example, "COT-15" searches prefijo
            ' 'COT' and documento_numero 15. Only the first two parts of the split are used, and
            ' Val turns a non-numeric or empty number part into 0. Without a dash or a match, no
            ' parent is linked.
            Dim str_documento_buscar As String = row_cabecera("documento_padre")
            If str_documento_buscar.Contains("-") Then
                Dim dtt_doc_padre As DataTable = doc_documento.f_dttdoc_documentos("prefijo='" & str_documento_buscar.Split("-")(0).Replace("'", "''") & "' AND documento_numero=" & Val(str_documento_buscar.Split("-")(1)), "", "id", m_str_eid)
                If dtt_doc_padre.Rows.Count > 0 Then
                    o_doc.a_int_id_documento = dtt_doc_padre.Rows(0)("id")
                    o_doc_padre = New doc_documento(o_doc.a_int_id_documento, 0)
                End If
            End If
        Else
            ' The parent id is reset to 0 only when the column is absent. A present but unmatched
            ' parent leaves the field as the constructor set it.
            o_doc.a_int_id_documento = 0
        End If
        o_doc.a_bol_esAIU = False
        o_doc.a_dbl_procentajeA = 0
        o_doc.a_dbl_procentajeI = 0
        o_doc.a_dbl_procentajeU = 0
        o_doc.a_dbl_valorA = 0
        o_doc.a_dbl_valorI = 0
        o_doc.a_dbl_valorU = 0
        ' The deadline depends on the priority, date and equipment, so it must run after all three
        ' are set.
        o_doc.a_dat_fechaLimite_fh = f_dat_fechaLimite(o_doc.a_int_id_prioridadDocumento, o_doc.a_dat_fecha_fh, New equ_equipo(o_doc.a_int_id_equipo, 0))
        o_doc.a_int_documento_numero = 0

        ' The quotation starts in state "NUE". Its number is left at 0 above, and the reload after
        ' insert shows the assigned one.
        o_doc.a_int_id_estadoTipoDocumento = f_int_estadoDocumento("NUE", doc_documento.enu_tipoDocumento.Cotizacion, o_doc.f_str_getEid)
        Try
            ' An empty return from f_strInsertar is treated as success; any other text is returned
            ' unchanged, without the "No se inserto detalle" prefix. The steps after it rely on
            ' a_int_id being filled by the insert.
            str_resultado = o_doc.f_strInsertar(m_str_uid, m_str_eid, Nothing)
            If str_resultado = "" Then
                If o_doc_padre IsNot Nothing Then
                    ' With a parent, the replication result replaces the text collected so far.
                    ' Later steps append to it, so any non-empty piece marks the whole call as
                    ' failed.
                    str_resultado = f_str_cambiarEstadoDocumentoyReplicarItems(o_doc, m_str_eid, m_str_eid, m_str_eid, m_str_uid, 0)
                End If
                ' Any second table is treated as detail here, unlike the shared insert, which
                ' skips a table named after m_enu_tabla.usuario.
                If p_dts.Tables.Count > 1 Then
                    str_resultado &= f_str_detalleDocumento(p_dts.Tables(1), o_doc)
                End If
                str_resultado &= f_str_totalizarDocumento(o_doc.a_int_id, True, m_str_eid, 0)
                ' Approval is requested only when the column holds "1". str_resultado is passed as
                ' the last argument, and the check below reads it afterwards.
                If row_cabecera.Table.Columns.Contains("aprobarCotizacion") AndAlso row_cabecera("aprobarCotizacion") = "1" Then
                    s_aprobarCotizacion(o_doc.a_int_id, enu_estadoDocumento.MTC, False, 0, 0, False, 0, 0, "Aprobado por servicio WEB", 0, m_str_eid, m_str_uid, False, str_resultado)
                End If
                If str_resultado = "" Then
                    ' The document is reloaded to read the prefix and number assigned on insert. A
                    ' result looks like "OK|COT-15|842": prefix, number and id separated by "|".
                    Dim o_docInsertado As New doc_documento(o_doc.a_int_id, 0)
                    str_resultado = "OK|" & o_docInsertado.a_str_prefijo & "-" & o_docInsertado.a_int_documento_numero & "|" & o_docInsertado.a_int_id
                Else
                    str_resultado = "No se inserto detalle: " & str_resultado
                End If
            End If
        Catch ex As Exception
            ' The exception text follows any text collected before the failure.
            str_resultado = "No se inserto detalle: " & str_resultado & ex.Message
        End Try

        Return str_resultado
    End Function


    ''' <summary>
    ''' Crea una orden de trabajo con la primera fila de Tables(0) y el detalle opcional de
    ''' Tables(1). Devuelve "OK|prefijo-numero|id", el mensaje de la verificacion del subtipo o un
    ''' texto que empieza por "No se inserto detalle: ".
    ''' </summary>
    Private Function f_str_crearOt(ByVal p_dts As DataSet) As String
        ' The branch comes from f_int_sucursalWS, which falls back to the client's first branch
        ' when no "sucursal" code is sent.
        Dim o_doc As New doc_documento_ot
        Dim row_cabecera As DataRow = p_dts.Tables(0).Rows(0)
        o_doc.a_int_id_sucursal = f_int_sucursalWS(row_cabecera, p_dts)
        ' The equipment is found by serial. An empty serial gives 0, and the id is also passed to
        ' the shared insert for the deadline.
        o_doc.a_int_id_equipo = IIf(f_str_columnaWS(row_cabecera, "equipo") <> "", f_int_buscarValor("equipo_serial", f_str_columnaWS(row_cabecera, "equipo"), "equ_equipo"), 0)
        o_doc.a_str_motivoServicio = f_str_columnaWS(row_cabecera, "motivoServicio")
        o_doc.a_str_contacto = f_str_columnaWS(row_cabecera, "contacto")
        o_doc.a_str_cargo = f_str_columnaWS(row_cabecera, "cargo")
        o_doc.a_str_email = f_str_columnaWS(row_cabecera, "email")
        o_doc.a_str_telefono = f_str_columnaWS(row_cabecera, "telefono")
        o_doc.a_str_direccionUbicacion = f_str_columnaWS(row_cabecera, "direccionUbicacion")
        o_doc.a_str_diagnosticoInicial = f_str_columnaWS(row_cabecera, "diagnosticoInicial")
        o_doc.a_str_documento_ot = f_str_columnaWS(row_cabecera, "documento")
        If f_str_columnaWS(row_cabecera, "tipoServicio") <> "" Then
            ' Without a service type code, a_int_id_tipoServicio keeps the value the constructor
            ' gave it.
            o_doc.a_int_id_tipoServicio = f_int_buscarValor("tipoServicio_codigo", row_cabecera("tipoServicio"), "gen_tipoServicio")
        End If
        If f_str_columnaWS(row_cabecera, "subtipoOt") <> "" Then
            ' The work-order subtype can still be replaced, because a non-empty "subtipoDocumento"
            ' column overrides it in f_str_insertarDocumentoWS.
            o_doc.a_int_id_subtipoDocumento = f_int_buscarValor("subtipoDocumento_codigo", row_cabecera("subtipoOt"), "doc_subtipoDocumento")
        End If
        ' The warranty and commitment dates start at 1 January 1900, like the closing date set in
        ' the shared insert.
        o_doc.a_dat_fechaGarantia_ff = New DateTime(1900, 1, 1)
        o_doc.a_dat_fechaCompromiso_fh = New DateTime(1900, 1, 1)
        ' The work-order table name feeds the subtype check and the ot type selects the priority
        ' and the NUE state. The equipment id drives the deadline.
        Return f_str_insertarDocumentoWS(p_dts, o_doc, m_enu_tabla.doc_documento_ot.ToString, samm_logica.enu_tipoDocumento.ot, o_doc.a_int_id_equipo)
    End Function

    ''' <summary>
    ''' Crea una entrada de inventario con la primera fila de Tables(0) y el detalle opcional de
    ''' Tables(1). Devuelve lo mismo que f_str_crearOt.
    ''' </summary>
    Private Function f_str_crearEntrada(ByVal p_dts As DataSet) As String
        Dim o_doc As New doc_documento_entrada
        Dim row_cabecera As DataRow = p_dts.Tables(0).Rows(0)
        ' Entries pass 0 as the equipment id, so their deadline is computed with equipment 0.
        o_doc.a_int_id_sucursal = f_int_sucursalWS(row_cabecera, p_dts)
        o_doc.a_str_asunto = f_str_columnaWS(row_cabecera, "asunto")
        o_doc.a_str_observaciones = f_str_columnaWS(row_cabecera, "observaciones")
        o_doc.a_str_solicitante = f_str_columnaWS(row_cabecera, "solicitante")
        o_doc.a_str_direccionEntrega = f_str_columnaWS(row_cabecera, "direccionEntrega")
        o_doc.a_str_telefonoEntrega = f_str_columnaWS(row_cabecera, "telefonoEntrega")
        o_doc.a_str_documento_entrada = f_str_columnaWS(row_cabecera, "documento")
        If f_str_columnaWS(row_cabecera, "subtipoEntrada") <> "" Then
            ' As with work orders, a non-empty "subtipoDocumento" column replaces this subtype in
            ' the shared insert.
            o_doc.a_int_id_subtipoDocumento = f_int_buscarValor("subtipoDocumento_codigo", row_cabecera("subtipoEntrada"), "doc_subtipoDocumento")
        End If
        Return f_str_insertarDocumentoWS(p_dts, o_doc, m_enu_tabla.doc_documento_entrada.ToString, samm_logica.enu_tipoDocumento.entradas, 0)
    End Function

    ''' <summary>
    ''' Crea una salida de inventario con la primera fila de Tables(0) y el detalle opcional de
    ''' Tables(1). Devuelve lo mismo que f_str_crearOt.
    ''' </summary>
    Private Function f_str_crearSalida(ByVal p_dts As DataSet) As String
        Dim o_doc As New doc_documento_salida
        Dim row_cabecera As DataRow = p_dts.Tables(0).Rows(0)
        o_doc.a_int_id_sucursal = f_int_sucursalWS(row_cabecera, p_dts)
        o_doc.a_str_asunto = f_str_columnaWS(row_cabecera, "asunto")
        o_doc.a_str_observaciones = f_str_columnaWS(row_cabecera, "observaciones")
        o_doc.a_str_solicitante = f_str_columnaWS(row_cabecera, "solicitante")
        o_doc.a_str_direccionEntrega = f_str_columnaWS(row_cabecera, "direccionEntrega")
        o_doc.a_str_telefonoEntrega = f_str_columnaWS(row_cabecera, "telefonoEntrega")
        o_doc.a_str_documento_salida = f_str_columnaWS(row_cabecera, "documento")
        ' Exits have no subtype column of their own, so only "subtipoDocumento" or the constructor
        ' default reaches the subtype check.
        Return f_str_insertarDocumentoWS(p_dts, o_doc, m_enu_tabla.doc_documento_salida.ToString, samm_logica.enu_tipoDocumento.Salida, 0)
    End Function

    ''' <summary>
    ''' Crea una requisicion con la primera fila de Tables(0) y el detalle opcional de Tables(1).
    ''' Sin columna de subtipo, el subtipo es el de requisicion con el prefijo recibido.
    ''' </summary>
    Private Function f_str_crearRequisicion(ByVal p_dts As DataSet) As String
        Dim o_doc As New doc_documento_requisicion
        Dim row_cabecera As DataRow = p_dts.Tables(0).Rows(0)
        o_doc.a_int_id_sucursal = f_int_sucursalWS(row_cabecera, p_dts)
        o_doc.a_str_asunto = f_str_columnaWS(row_cabecera, "asunto")
        o_doc.a_str_observaciones = f_str_columnaWS(row_cabecera, "observaciones")
        o_doc.a_str_solicitante = f_str_columnaWS(row_cabecera, "solicitante")
        o_doc.a_str_direccionEntrega = f_str_columnaWS(row_cabecera, "direccionEntrega")
        o_doc.a_str_telefonoEntrega = f_str_columnaWS(row_cabecera, "telefonoEntrega")
        o_doc.a_str_documento_requisicion = f_str_columnaWS(row_cabecera, "documento")
        ' Only when no subtype code is sent, the subtype is taken as the active requisition
        ' subtype whose prefix matches "prefijo". An absent prefix column searches for an empty
        ' prefix.
        If f_str_columnaWS(row_cabecera, "subtipoDocumento") = "" Then
            Dim dtt_subtipo As DataTable = f_dtt_consultar("doc_subtipoDocumento", "id_tipoDocumento=" & CInt(samm_logica.enu_tipoDocumento.requisicion) & " and active=1 and prefijo='" & f_str_columnaWS(row_cabecera, "prefijo").Replace("'", "''") & "'", "id")
            If dtt_subtipo.Rows.Count = 0 Then
                ' A missing match stops the call before anything is inserted or verified.
                Return "faltaDatos: prefijo"
            End If
            o_doc.a_int_id_subtipoDocumento = dtt_subtipo.Rows(0)("id")
        End If
        Return f_str_insertarDocumentoWS(p_dts, o_doc, m_enu_tabla.doc_documento_requisicion.ToString, samm_logica.enu_tipoDocumento.requisicion, 0)
    End Function

    ''' <summary>
    ''' Texto de la columna de la fila, o "" si la columna no viene o esta vacia.
    ''' </summary>
    Private Function f_str_columnaWS(ByVal p_dtr As DataRow, ByVal p_str_columna As String) As String
        ' DBNull.ToString returns an empty string, so a null cell counts as empty just like an
        ' absent column.
        If p_dtr.Table.Columns.Contains(p_str_columna) Then
            Return p_dtr(p_str_columna).ToString
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Sucursal por su codigo; sin columna "sucursal" se usa la primera sucursal del cliente.
    ''' </summary>
    Private Function f_int_sucursalWS(ByVal p_dtr As DataRow, ByVal p_dts As DataSet) As Integer
        ' A non-empty branch code is resolved directly and the client is not consulted.
        If f_str_columnaWS(p_dtr, "sucursal") <> "" Then
            Return f_int_buscarValor("sucursal_codigo", p_dtr("sucursal"), "ter_sucursal")
        End If
        ' An empty client code gives 0, and the branch query then runs for client 0.
        Dim int_tercero As Integer = IIf(f_str_columnaWS(p_dtr, "tercero_cliente") <> "", f_int_buscarValor("tercero_codigo", f_str_columnaWS(p_dtr, "tercero_cliente"), "ter_tercero"), 0)
        Dim dtt_sucursal As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & int_tercero, "", "id", m_str_eid)
        If dtt_sucursal.Rows.Count > 0 Then
            Return dtt_sucursal.Rows(0)("id")
        End If
        ' No branch rows for the client leaves the branch at 0.
        Return 0
    End Function

    ''' <summary>
    ''' Completa la cabecera comun del documento con la primera fila de Tables(0), lo inserta en
    ''' estado NUE, agrega el detalle de Tables(1) y totaliza, como f_str_crearCotizacion.
    ''' </summary>
    Private Function f_str_insertarDocumentoWS(ByVal p_dts As DataSet, ByVal p_obj_doc As doc_documento, ByVal p_str_tabla As String, ByVal p_int_tipoDocumento As Integer, ByVal p_int_idEquipo As Integer) As String
        ' The header row must exist, because Tables(0).Rows(0) is read without a check.
        Dim str_resultado As String = ""
        Dim row_cabecera As DataRow = p_dts.Tables(0).Rows(0)
        p_obj_doc.a_bol_active = True
        ' A non-empty "subtipoDocumento" overrides any subtype the caller set. Unlike the
        ' quotation path, verification below always runs, whatever subtype is in place.
        If f_str_columnaWS(row_cabecera, "subtipoDocumento") <> "" Then
            p_obj_doc.a_int_id_subtipoDocumento = f_int_buscarValor("subtipoDocumento_codigo", row_cabecera("subtipoDocumento"), "doc_subtipoDocumento")
        End If
        str_resultado = f_str_verificarSubtipo(p_str_tabla, p_obj_doc.a_int_id_subtipoDocumento)
        If str_resultado <> "" Then
            Return str_resultado
        End If
        ' The prefix is read from the subtype record after verification, so it matches the subtype
        ' that was checked.
        p_obj_doc.a_str_prefijo = New doc_subtipoDocumento(p_obj_doc.a_int_id_subtipoDocumento, 1).a_str_prefijo
        If f_str_columnaWS(row_cabecera, "prioridadDocumento") <> "" Then
            ' Priorities are filtered by the document type passed in. With no active match, the
            ' priority keeps its current value.
            Dim dtt_prioridad As DataTable = f_dtt_consultar("doc_prioridadDocumento", "id_tipoDocumento=" & p_int_tipoDocumento & " and active=1 and prioridadDocumento_codigo='" & row_cabecera("prioridadDocumento").ToString.Replace("'", "''") & "'", "id")
            If dtt_prioridad.Rows.Count > 0 Then p_obj_doc.a_int_id_prioridadDocumento = dtt_prioridad.Rows(0)("id")
        End If
        ' Unlike the quotation path, the client column is optional here; absent or empty gives 0.
        p_obj_doc.a_int_id_tercero_cliente = IIf(f_str_columnaWS(row_cabecera, "tercero_cliente") <> "", f_int_buscarValor("tercero_codigo", f_str_columnaWS(row_cabecera, "tercero_cliente"), "ter_tercero"), 0)
        ' The provider is set only when a code is sent; otherwise the field is left unchanged.
        If f_str_columnaWS(row_cabecera, "tercero_proveedor") <> "" Then
            p_obj_doc.a_int_id_tercero_proveedor = f_int_buscarValor("tercero_codigo", row_cabecera("tercero_proveedor"), "ter_tercero")
        End If
        ' Currency falls back to 1 both when the column is absent and when it is empty, unlike the
        ' quotation path, where empty gives 0.
        p_obj_doc.a_int_id_moneda = IIf(f_str_columnaWS(row_cabecera, "moneda") <> "", f_int_buscarValor("moneda_codigo", f_str_columnaWS(row_cabecera, "moneda"), "gen_moneda"), 1)
        ' IIf returns an Object. The text is converted to a date when assigned, and an absent or
        ' empty column gives the current time.
        p_obj_doc.a_dat_fecha_fh = IIf(f_str_columnaWS(row_cabecera, "fecha") <> "", f_str_columnaWS(row_cabecera, "fecha"), Now)
        If f_str_columnaWS(row_cabecera, "fechaSugerida") <> "" Then
            p_obj_doc.a_dat_fechaSugerida_fh = row_cabecera("fechaSugerida")
        End If
        p_obj_doc.a_dat_fechaCierre_ff = New DateTime(1900, 1, 1)
        p_obj_doc.a_str_documento = f_str_columnaWS(row_cabecera, "documento")
        p_obj_doc.a_str_documento_codigo = f_str_columnaWS(row_cabecera, "documento_codigo")
        ' El documento padre llega como "PREFIJO-NUMERO"; sin coincidencia no se enlaza ninguno
        Dim o_doc_padre As doc_documento = Nothing
        ' An absent column yields "", which contains no dash, so no lookup is made and
        ' a_int_id_documento is left untouched.
        Dim str_documento_buscar As String = f_str_columnaWS(row_cabecera, "documento_padre")
        If str_documento_buscar.Contains("-") Then
            Dim dtt_doc_padre As DataTable = doc_documento.f_dttdoc_documentos("prefijo='" & str_documento_buscar.Split("-")(0).Replace("'", "''") & "' AND documento_numero=" & Val(str_documento_buscar.Split("-")(1)), "", "id", m_str_eid)
            If dtt_doc_padre.Rows.Count > 0 Then
                p_obj_doc.a_int_id_documento = dtt_doc_padre.Rows(0)("id")
                o_doc_padre = New doc_documento(p_obj_doc.a_int_id_documento, 0)
            End If
        End If
        ' The equipment id comes from the caller: the work order passes its own and the other
        ' documents pass 0.
        p_obj_doc.a_dat_fechaLimite_fh = f_dat_fechaLimite(p_obj_doc.a_int_id_prioridadDocumento, p_obj_doc.a_dat_fecha_fh, New equ_equipo(p_int_idEquipo, 0))
        p_obj_doc.a_int_documento_numero = 0
        ' The initial state is "NUE" for the document type passed in.
        p_obj_doc.a_int_id_estadoTipoDocumento = f_int_estadoDocumento("NUE", p_int_tipoDocumento, p_obj_doc.f_str_getEid)
        Try
            str_resultado = p_obj_doc.f_strInsertar(m_str_uid, m_str_eid, Nothing)
            If str_resultado = "" Then
                If o_doc_padre IsNot Nothing Then
                    str_resultado = f_str_cambiarEstadoDocumentoyReplicarItems(p_obj_doc, m_str_eid, m_str_eid, m_str_eid, m_str_uid, 0)
                End If
                ' The second table is used as detail only when it is not named after
                ' m_enu_tabla.usuario.
                If p_dts.Tables.Count > 1 AndAlso p_dts.Tables(1).TableName <> m_enu_tabla.usuario.ToString Then
                    str_resultado &= f_str_detalleDocumento(p_dts.Tables(1), p_obj_doc)
                End If
                ' Totalization runs even without detail lines, and any message it returns is
                ' appended to the collected text.
                str_resultado &= f_str_totalizarDocumento(p_obj_doc.a_int_id, True, m_str_eid, 0)
                If str_resultado = "" Then
                    Dim o_docInsertado As New doc_documento(p_obj_doc.a_int_id, 0)
                    str_resultado = "OK|" & o_docInsertado.a_str_prefijo & "-" & o_docInsertado.a_int_documento_numero & "|" & o_docInsertado.a_int_id
                Else
                    str_resultado = "No se inserto detalle: " & str_resultado
                End If
            End If
        Catch ex As Exception
            ' The exception text follows any text collected before the failure, so an error in a
            ' later step keeps earlier messages.
            str_resultado = "No se inserto detalle: " & str_resultado & ex.Message
        End Try
        Return str_resultado
    End Function
End Class
