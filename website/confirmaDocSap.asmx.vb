' Receives an XML payload pushed by an external system, logs it raw, converts it to a DataSet and
' routes it by the tipoDocumento code, the table count and the docSAMM prefix to one handler. The
' handlers create or update local records: equipment, return entries, requisition deliveries and
' their costs, and rental quotes. Table 0 row 0 holds header fields, table 1 holds item lines, and
' table 2, when present, holds one row per serial. Each handler returns an empty string on success
' or an error text, and confirma turns "" into "OK" and any text into a logged exception. All
' handlers share the three fields below for the license, company id and acting user.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports capadatos.samm_datos
Imports samm_logica
Imports System.ComponentModel
Imports System.Web


<WebService(Namespace:="http://lanrilio.com/intgr", Description:="WebService Integracion SAMM", Name:="confirmaDocSap")>
<WebServiceBinding(ConformsTo:=WsiProfiles.None)>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class confirmaDocSap
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Field initialisers run when the service instance is built, so this value from
    ''' f_str_licencia(True) is in place before any handler runs; it is passed as the uid argument
    ''' to every insert, update and state change.
    ''' </summary>
    Private m_str_uid As String = samm_web.web.f_str_licencia(True)
    ''' <summary>
    ''' Company id given to most data-layer calls; a few lookups pass the literal "01" themselves,
    ''' so changing this field alone does not move those.
    ''' </summary>
    Private m_str_eid As String = "01"
    ''' <summary>
    ''' Acting user id for every record constructor and state change made by this service; it stays
    ''' 0 throughout.
    ''' </summary>
    Private m_int_idUsuario As Integer = 0

    ''' <summary>
    ''' Values are compared with the numeric tipoDocumento cell of the header row. ReversoFactura
    ''' has no Case in confirma, so it ends up as TipoNoSoportado like any unlisted code.
    ''' </summary>
    Private Enum m_tipoDocSAP
        Factura = 13
        EntradaPorCompra = 20 'PARA SAMM en REQUISICION
        ReversoFactura = 14
        ReversoEntrega = 16   'PARA SAMM CREAR ENTRADA
        OrdenVenta = 17
        Traslado = 67   'PARA SAMM EN RQ.
        Salida = 15
    End Enum
    <WebMethod()>
    Public Function confirma(ByVal p_xml_dsDocSap As XmlElement) As String
        Dim p_str_resultado As String = ""
        Try
            Dim p_str_xml As String = p_xml_dsDocSap.OuterXml
            ' The raw XML is logged before any parsing, so payloads that later fail are still
            ' kept; the file name is logXML- followed by the year, two-digit month and two-digit
            ' day.
            Log.s_escribirLog(p_str_xml, "", Server.MapPath("../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
            Dim p_dts_datos As DataSet = Miscelanea.ConvertXMLToDataSet(p_str_xml)
            If p_dts_datos.Tables.Count > 0 Then
                If p_dts_datos.Tables(0).Columns.Contains("tipoDocumento") Then
                    ' Only the first header row is read. An empty table 0 or a non-numeric value
                    ' throws here, and the Catch below reports it as estructuraNoValida.
                    Dim p_enu_tipoDoc As m_tipoDocSAP = p_dts_datos.Tables(0).Rows(0).Item("tipoDocumento")
                    Select Case p_enu_tipoDoc
                        Case m_tipoDocSAP.Factura, m_tipoDocSAP.EntradaPorCompra
                            ' A third table means serial rows came along, so equipment is created
                            ' or updated instead of confirming costs.
                            If p_dts_datos.Tables.Count = 3 Then
                                p_str_resultado = f_str_creaEquipo(p_dts_datos)
                            Else
                                p_str_resultado = f_str_confirmaCostos(p_dts_datos)
                            End If
                        Case m_tipoDocSAP.ReversoEntrega, m_tipoDocSAP.Traslado
                            ' Prefix tests run first and are case-sensitive, so "DEV" and "TRA"
                            ' references never reach the database type lookup. Any other reference
                            ' is resolved by f_enu_tipoDoc: a work order gets a new return entry,
                            ' and every other type goes to cost confirmation.
                            If p_dts_datos.Tables(0).Rows(0).Item("docSAMM").ToString.StartsWith("DEV") Then
                                p_str_resultado = f_str_confirmaDevolucion(p_dts_datos)
                            ElseIf p_dts_datos.Tables(0).Rows(0).Item("docSAMM").ToString.StartsWith("TRA") Then
                                p_str_resultado = f_str_moverEquipoChatarrizado(p_dts_datos)
                            ElseIf f_enu_tipoDoc(p_dts_datos.Tables(0).Rows(0).Item("docSAMM").ToString) = enu_tipoDocumento.orden_de_trabajo Then
                                p_str_resultado = f_str_crearDevolucion(p_dts_datos)
                            Else
                                p_str_resultado = f_str_confirmaCostos(p_dts_datos)
                            End If

                        Case m_tipoDocSAP.Salida
                            If p_dts_datos.Tables.Count = 3 Then
                                ' With three tables a Salida reassigns the buyer of each listed
                                ' serial; with fewer it is treated as a cost confirmation.
                                p_str_resultado = f_str_cambioCompradorEquipo(p_dts_datos)
                            Else
                                p_str_resultado = f_str_confirmaCostos(p_dts_datos)
                            End If
                        Case m_tipoDocSAP.OrdenVenta
                            p_str_resultado = f_str_creaSolicitudAperturaAlquiler(p_dts_datos)
                        Case Else
                            p_str_resultado = "TipoNoSoportado"
                    End Select
                Else
                    p_str_resultado = "CampoTipoNoExiste"
                End If
            Else
                p_str_resultado = "NoTablas"
            End If
            ' Handlers signal success only by an empty string, so a handler that returns text of
            ' any kind, even informative, makes the call fail.
            If p_str_resultado = "" Then
                Return "OK"
            Else
                ' This log goes to the day file without the logXML- prefix, separate from the raw
                ' payload log.
                Log.s_escribirLog("estructuraNoValida: " & p_str_resultado, "", Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
                ' This Throw sits inside the Try, so the Catch below logs it a second time and
                ' rethrows with the prefix repeated, and the caller's message starts with
                ' estructuraNoValida twice.
                Throw New Exception("estructuraNoValida: " & p_str_resultado)
            End If
        Catch ex As Exception
            ' The inner exception is logged when there is one, otherwise the exception itself,
            ' with its full ToString including the stack trace.
            Log.s_escribirLog("estructuraNoValida: " & If(ex.InnerException, ex).ToString, "", Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
            ' Only the message goes to the caller, not the inner exception or the stack trace.
            Throw New Exception("estructuraNoValida: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Resolves a document number such as docSAMM to its id for company m_str_eid, loads that
    ''' document with user -1 and returns its type id, which confirma compares with
    ''' orden_de_trabajo.
    ''' </summary>
    Private Function f_enu_tipoDoc(p_str_documentoReferencia As String) As enu_tipoDocumento
        Dim p_doc_referecia As doc_documento
        p_doc_referecia = New doc_documento(Documento.f_int_idDocXnumero(p_str_documentoReferencia, m_str_eid), -1)
        Return p_doc_referecia.a_int_id_tipodocumento
    End Function

    ''' <summary>
    ''' Builds a new entry document for a return tied to a work order. The steps run in order
    ''' (header insert, item inserts and detail save, then the close to state CER), and each runs
    ''' only if the one before returned "". Exactly two tables with the listed columns are required.
    ''' </summary>
    Private Function f_str_crearDevolucion(p_dts_datos As DataSet) As String
        Dim p_str_resultado As String
        Dim p_dtt_tablasGenericas As DataTable
        Dim p_doc_devolucion As doc_documento

        p_str_resultado = "f_str_crearDevolucion: noImplementado"
        If p_dts_datos.Tables.Count = 2 Then
            If p_dts_datos.Tables(0).Columns.Contains("docSAMM") And p_dts_datos.Tables(0).Columns.Contains("fechaDoc") And p_dts_datos.Tables(0).Columns.Contains("cardCode") And p_dts_datos.Tables(0).Columns.Contains("docEntry") And p_dts_datos.Tables(1).Columns.Contains("whsCode") And p_dts_datos.Tables(1).Columns.Contains("itemName") And p_dts_datos.Tables(1).Columns.Contains("itemCode") And p_dts_datos.Tables(1).Columns.Contains("cantidad") Then
                p_doc_devolucion = New doc_documento_entrada(m_int_idUsuario)
                With p_doc_devolucion
                    .a_dat_fecha_fh = p_dts_datos.Tables(0).Rows(0).Item("fechaDoc")
                    .a_dat_fechaSugerida_fh = p_dts_datos.Tables(0).Rows(0).Item("fechaDoc")
                    ' The same type id 5 is used for the CER state lookup below, so the priority
                    ' and the state come from one document type. If no ALTA priority exists, the
                    ' subtype stays at the object's default.
                    p_dtt_tablasGenericas = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridad_codigo='ALTA' and id_tipodocumento=" & 5)
                    If p_dtt_tablasGenericas.Rows.Count > 0 Then
                        .a_int_id_subtipoDocumento = p_dtt_tablasGenericas.Rows(0).Item("id")
                    End If
                    ' Doubling apostrophes keeps a cardCode containing a quote from breaking the
                    ' filter string. An unknown client leaves a_int_id_tercero_cliente unset
                    ' without raising an error.
                    p_dtt_tablasGenericas = ter_tercero.f_dttter_terceros("tercero_codigo='" & Replace(p_dts_datos.Tables(0).Rows(0).Item("cardCode").ToString, "'", "''") & "'")
                    If p_dtt_tablasGenericas.Rows.Count > 0 Then
                        .a_int_id_tercero_cliente = p_dtt_tablasGenericas.Rows(0).Item("id")
                    End If
                    ' The docEntry from the sender is stored as the document code, which links the
                    ' local entry back to the source document.
                    .a_str_documento_codigo = p_dts_datos.Tables(0).Rows(0).Item("docEntry").ToString
                    p_str_resultado = .f_strInsertar(m_str_uid, m_str_eid)
                End With
                If p_str_resultado = "" Then
                    ' a_int_id is read after the insert succeeded, and it is the id that ties
                    ' every inserted item to this header.
                    p_str_resultado = f_str_insertarItems(p_dts_datos.Tables(1), p_doc_devolucion.a_int_id)
                    If p_str_resultado = "" Then
                        Dim objDocumento As New Documento
                        ' The entry is closed with the state CER looked up for type 5, passing
                        ' Date.MinValue and True as the last arguments.
                        p_str_resultado = objDocumento.f_str_cambiarEstadoDocumento(p_doc_devolucion, Documento.f_int_estadoDocumento("CER", 5), m_str_eid, m_str_uid, m_int_idUsuario,,,, Date.MinValue, True)
                    End If
                End If
            Else
                p_str_resultado = "CamposIncorrectos"
            End If
        Else
            p_str_resultado = "NumTablasIncorrecto"
        End If
        Return p_str_resultado
    End Function
    ''' <summary>
    ''' Inserts one item per row, concatenating the error texts. Every row is attempted even after
    ''' an earlier one fails, but the document detail is saved only when all of them returned "". A
    ''' whsCode or itemCode with no match leaves the warehouse or catalogue id at its default.
    ''' </summary>
    Private Function f_str_insertarItems(p_dtt_items As DataTable, p_int_idDocumento As Integer) As String
        Dim p_str_result As String
        Dim p_doc_itemEntrada As doc_itemDocumento
        Dim p_dtt_tablasGenericas As DataTable

        p_str_result = ""
        For Each fila As DataRow In p_dtt_items.Rows
            p_doc_itemEntrada = New doc_itemDocumento(m_int_idUsuario)
            With p_doc_itemEntrada
                ' The cell is converted implicitly, so a DBNull or non-numeric cantidad throws and
                ' confirma reports it.
                .a_dbl_cantidadPlaneado = fila.Item("cantidad")
                p_dtt_tablasGenericas = gen_bodega.f_dttgen_bodegas("bodega_codigo='" & Replace(fila.Item("whsCode").ToString, "'", "''") & "'", "", "id", "")
                If p_dtt_tablasGenericas.Rows.Count > 0 Then .a_int_id_bodega = p_dtt_tablasGenericas.Rows(0).Item("id")
                p_dtt_tablasGenericas = cat_catalogo.f_dttcat_catalogos("codigoInventario='" & Replace(fila.Item("itemCode").ToString, "'", "''") & "'", "", "id", "")
                If p_dtt_tablasGenericas.Rows.Count > 0 Then .a_int_id_catalogo = p_dtt_tablasGenericas.Rows(0).Item("id")
                .a_str_itemDocumento = fila.Item("itemName")
                .a_int_id_documento = p_int_idDocumento
                p_str_result = p_str_result + .f_strInsertar(m_str_uid, m_str_eid, Nothing)
            End With
        Next fila
        If p_str_result = "" Then
            p_str_result = Documento.f_str_guardarDetalleDocumento(p_int_idDocumento, m_str_uid, m_str_eid, m_int_idUsuario, enu_tipoDocumento.devolucion)
        End If

        Return p_str_result
    End Function
    ''' <summary>
    ''' For each serial row in table 2 the equipment is loaded if the serial exists, or else
    ''' created. The catalogue, name, owner, branch, state and dates are then filled in, and the
    ''' record is inserted or updated. Error texts from all rows are concatenated, so one bad row
    ''' does not stop the rest.
    ''' </summary>
    Private Function f_str_creaEquipo(p_dts_datos As DataSet) As String
        Dim p_str_resultado As String
        Dim objEquipo As equ_equipo = Nothing

        Dim p_str_equipoSerial As String = ""
        Dim p_str_tercero As String = ""
        Dim p_str_equipoCodigo As String = ""
        Dim p_str_equipoNombre As String = ""
        Dim tablaGenerica As DataTable

        p_str_resultado = ""
        If p_dts_datos.Tables.Count = 3 Then
            If p_dts_datos.Tables(2).Columns.Contains("fechaGarantia") And p_dts_datos.Tables(0).Columns.Contains("cardCode") And p_dts_datos.Tables(0).Columns.Contains("subTipoDocumento") And p_dts_datos.Tables(2).Columns.Contains("itemCode") And p_dts_datos.Tables(2).Columns.Contains("docEntry") And p_dts_datos.Tables(2).Columns.Contains("serial") Then
                For Each fila As DataRow In p_dts_datos.Tables(2).Rows
                    'datos generales
                    p_str_equipoNombre = ""
                    p_str_equipoSerial = fila.Item("serial")
                    p_str_equipoCodigo = fila.Item("itemCode")
                    p_str_tercero = p_dts_datos.Tables(0).Rows(0).Item("cardCode")
                    tablaGenerica = equ_equipo.f_dttequ_equipos("equipo_serial='" & Replace(p_str_equipoSerial, "'", "''") & "'", "", "id", m_str_eid)


                    'llenado de equipo
                    If tablaGenerica.Rows.Count = 0 Then
                        objEquipo = New equ_equipo(m_int_idUsuario)
                    Else
                        ' Reusing the existing record means that sending the same document again
                        ' updates the equipment instead of duplicating it.
                        objEquipo = New equ_equipo(tablaGenerica.Rows(0).Item("id"), m_int_idUsuario)
                    End If
                    tablaGenerica = cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_catalogo_codigo='" & Replace(p_str_equipoCodigo, "'", "''") & "'", "", "id", m_str_eid)
                    ' The catalogue must match exactly one row; with zero or several matches the
                    ' catalogue is left unset and the name falls back to the item fields.
                    If tablaGenerica.Rows.Count = 1 Then
                        objEquipo.a_int_id_catalogo_equipo = tablaGenerica.Rows(0).Item("id")
                        p_str_equipoNombre = Equipo.f_str_CMM(p_str_equipoSerial, objEquipo.a_int_id_catalogo_equipo, m_str_eid)
                    End If
                    If p_str_equipoNombre = "" And p_dts_datos.Tables(2).Columns.Contains("itemName") Then
                        ' Fallback name is the code and description joined by a space, so itemCode
                        ' A1 with itemName Pump gives "A1 Pump".
                        p_str_equipoNombre = p_str_equipoCodigo & " " & fila.Item("itemName")
                    End If
                    ' The client must match exactly one row; otherwise the owner, branch and zone
                    ' keep their previous values (the defaults for a new record).
                    tablaGenerica = ter_tercero.f_dttter_terceros("tercero_codigo='" & Replace(p_str_tercero, "'", "''") & "'", "", "id", m_str_eid)
                    If tablaGenerica.Rows.Count = 1 Then
                        objEquipo.a_int_id_tercero = tablaGenerica.Rows(0).Item("id")
                        tablaGenerica = ter_sucursal.f_dttter_sucursales("id_tercero=" & objEquipo.a_int_id_tercero, "", "id,id_zona,sucursal_codigo", m_str_eid)
                        If tablaGenerica.Rows.Count > 0 Then
                            ' A branch coded EQI is preferred when the client has exactly one;
                            ' otherwise the first branch returned is used, along with its zone.
                            If tablaGenerica.Select("sucursal_codigo='EQI'").Length = 1 Then
                                objEquipo.a_int_id_sucursal = tablaGenerica.Select("sucursal_codigo='EQI'")(0).Item("id")
                                objEquipo.a_int_id_zona = tablaGenerica.Select("sucursal_codigo='EQI'")(0).Item("id_zona")
                            Else
                                objEquipo.a_int_id_sucursal = tablaGenerica.Rows(0).Item("id")
                                objEquipo.a_int_id_zona = tablaGenerica.Rows(0).Item("id_zona")
                            End If
                        End If
                    End If
                    objEquipo.a_str_equipo = p_str_equipoNombre
                    objEquipo.a_str_equipo_serial = p_str_equipoSerial

                    ' When estadoEquipo is sent, it is looked up by code with the literal company
                    ' "01", and an unknown code leaves the state unchanged. When it is absent,
                    ' only a new record gets the default state 1 and existing records keep theirs.
                    If p_dts_datos.Tables(2).Columns.Contains("estadoEquipo") Then
                        Dim p_str_estadoEquipoCodigo As String
                        p_str_estadoEquipoCodigo = fila.Item("estadoEquipo")
                        Dim dtt_temp As DataTable = Aplicacion.f_dtt_datosXtabla("equ_estadoEquipo", "estadoEquipo_codigo='" & Replace(p_str_estadoEquipoCodigo, "'", "''") & "'", "id", "01")
                        If dtt_temp.Rows.Count = 1 Then
                            objEquipo.a_int_id_estadoEquipo = dtt_temp.Rows(0).Item("id")
                        End If
                    Else
                        If objEquipo.a_int_id = 0 Then
                            objEquipo.a_int_id_estadoEquipo = 1 'BUENO
                        End If
                    End If

                    ' f_dat_valorFecha expects yyyyMMdd text. The header's fechaDoc is required as
                    ' well, although the column check above does not list it, and without it the
                    ' Item lookup throws.
                    objEquipo.a_dat_vencimientoGarantiaDistribuidor_ff = f_dat_valorFecha(fila.Item("fechaGarantia"))
                    objEquipo.a_dat_fechaPuestaMarcha_fh = f_dat_valorFecha(p_dts_datos.Tables(0).Rows(0).Item("fechaDoc"))
                    If objEquipo.a_int_id = 0 Then
                        ' The creation note is written only for new records, so updates keep
                        ' whatever observations the equipment already had.
                        objEquipo.a_str_observaciones = "Creado desde SAP con DocEntry " & fila.Item("docEntry")
                        p_str_resultado = p_str_resultado & objEquipo.f_strInsertar(m_str_uid, m_str_eid, Nothing)
                    Else
                        p_str_resultado = p_str_resultado & objEquipo.f_strActualizar(Nothing)
                    End If
                Next fila
            Else
                p_str_resultado = "CamposIncorrectos"
            End If
        Else
            p_str_resultado = "NumTablasIncorrecto"
        End If
        Return p_str_resultado
    End Function
    ''' <summary>
    ''' For each serial in table 2 the client given by cardCode becomes both the owner and the buyer
    ''' of the existing equipment, its branch and zone move to that client's first branch, and a
    ''' note with docEntry is appended. The not-found messages are assigned rather than appended, so
    ''' they replace earlier messages, while update errors are appended.
    ''' </summary>
    Private Function f_str_cambioCompradorEquipo(p_dts_datos As DataSet) As String
        Dim p_str_resultado As String
        Dim equipo As equ_equipo = Nothing
        Dim p_str_equipoSerial As String = ""
        Dim p_str_tercero As String = ""
        Dim tablaGenerica As DataTable

        p_str_resultado = ""
        If p_dts_datos.Tables.Count = 3 Then
            If p_dts_datos.Tables(0).Columns.Contains("cardCode") And p_dts_datos.Tables(0).Columns.Contains("subTipoDocumento") And p_dts_datos.Tables(2).Columns.Contains("itemCode") And p_dts_datos.Tables(2).Columns.Contains("docEntry") And p_dts_datos.Tables(2).Columns.Contains("serial") Then
                For Each fila As DataRow In p_dts_datos.Tables(2).Rows
                    p_str_equipoSerial = fila.Item("serial")
                    p_str_tercero = p_dts_datos.Tables(0).Rows(0).Item("cardCode")
                    tablaGenerica = equ_equipo.f_dttequ_equipos("equipo_serial='" & Replace(p_str_equipoSerial, "'", "''") & "'", "", "id", m_str_eid)
                    If tablaGenerica.Rows.Count = 0 Then

                        p_str_resultado = "EquipoNoEncontrado"
                    Else
                        equipo = New equ_equipo(tablaGenerica.Rows(0).Item("id"), m_int_idUsuario)
                        tablaGenerica = ter_tercero.f_dttter_terceros("tercero_codigo='" & Replace(p_str_tercero, "'", "''") & "'", "", "id", m_str_eid)
                        If tablaGenerica.Rows.Count > 0 Then
                            equipo.a_int_id_tercero = tablaGenerica.Rows(0).Item("id")
                            equipo.a_int_id_tercero_comprador = tablaGenerica.Rows(0).Item("id")
                            ' Unlike creation, no EQI preference applies here; the first branch
                            ' row the client returns is used.
                            tablaGenerica = ter_sucursal.f_dttter_sucursales("id_tercero=" & equipo.a_int_id_tercero, "", "id,id_zona", m_str_eid)
                            If tablaGenerica.Rows.Count > 0 Then
                                equipo.a_int_id_sucursal = tablaGenerica.Rows(0).Item("id")
                                equipo.a_int_id_zona = tablaGenerica.Rows(0).Item("id_zona")
                            End If

                            equipo.a_str_observaciones &= ". Comprador actualizado desde SAP con DocEntry " & fila.Item("docEntry")
                            p_str_resultado = p_str_resultado + equipo.f_strActualizar(Nothing)
                        Else
                            p_str_resultado = "Cliente No encontrado: " + p_str_tercero
                        End If
                    End If

                Next fila
            Else
                p_str_resultado = "CamposIncorrectos"
            End If
        Else
                p_str_resultado = "NumTablasIncorrecto"
        End If
        Return p_str_resultado
    End Function
    ''' <summary>
    ''' Resolves docSAMM to a local document and acts on its type. A requisition gets a delivery of
    ''' the sent quantities and then per-line costs, and it requires a costo column. A devolucion
    ''' has its state changed and its items replicated. Any other type is refused.
    ''' </summary>
    Private Function f_str_confirmaCostos(p_dts_datos As DataSet) As String
        Dim p_str_resultado As String
        Dim objDocumento As doc_documento

        Dim p_int_idRQ As Integer
        Dim p_int_idBodega As Integer


        p_str_resultado = ""
        If p_dts_datos.Tables.Count = 2 Then
            If p_dts_datos.Tables(0).Columns.Contains("docSAMM") And p_dts_datos.Tables(1).Columns.Contains("itemCode") And p_dts_datos.Tables(1).Columns.Contains("cantidad") And p_dts_datos.Tables(0).Columns.Contains("docEntry") Then
                p_int_idRQ = Documento.f_int_idDocXnumero(p_dts_datos.Tables(0).Rows(0).Item("docSAMM"), m_str_eid)
                If p_int_idRQ > 0 Then
                    objDocumento = New doc_documento(p_int_idRQ, m_int_idUsuario)
                    If objDocumento.a_int_id_tipodocumento = enu_tipoDocumento.requisicion And Not p_dts_datos.Tables(1).Columns.Contains("costo") Then
                        p_str_resultado = "CamposIncorrectos"
                    ElseIf objDocumento.a_int_id_tipodocumento = enu_tipoDocumento.requisicion Then
                        ' p_int_idBodega starts at 0 and is filled ByRef with the warehouse of the
                        ' first matched requisition item, which is the warehouse the delivery is
                        ' registered against.
                        Dim dtt_datosTabla As DataTable = f_dtt_datosTabla(p_dts_datos.Tables(1), p_int_idRQ, p_int_idBodega)
                        p_str_resultado = Documento.f_str_entregarRQ(p_int_idRQ, 7, dtt_datosTabla, p_int_idBodega, m_int_idUsuario, m_str_eid, m_str_uid)
                        ' Costs are added only after the delivery returned "", so a failed
                        ' delivery leaves the item costs untouched.
                        If p_str_resultado = "" Then p_str_resultado &= f_str_calculaCostoPorLinea(p_int_idRQ, p_dts_datos.Tables(1))
                    ElseIf objDocumento.a_int_id_tipodocumento = enu_tipoDocumento.devolucion Then
                        ' m_str_eid is passed for all three company arguments, so replication
                        ' stays within one company.
                        p_str_resultado = Documento.f_str_cambiarEstadoDocumentoyReplicarItems(objDocumento, m_str_eid, m_str_eid, m_str_eid, m_str_uid, m_int_idUsuario)
                    Else
                        p_str_resultado = "TipoDocIncorrecto"
                    End If
                Else
                    p_str_resultado = "DocumentoNoEncontrado"
                End If
            Else
                p_str_resultado = "CamposIncorrectos"
            End If
        Else
                p_str_resultado = "NumTablasIncorrecto"
        End If
        Return p_str_resultado
    End Function
    ''' <summary>
    ''' Loads the requisition items once into a DataView using the literal company "01", then
    ''' filters the view by each sent itemCode and takes the first match. Sent lines with no
    ''' matching item are skipped silently. Update errors are concatenated.
    ''' </summary>
    Private Function f_str_calculaCostoPorLinea(p_int_idRQ As Integer, p_dtt_lineasSAP As DataTable) As String
        Dim dtv_itemsRQ As New DataView(doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & p_int_idRQ, "", "id,cat_catalogo_codigoInventario", "01"))
        Dim objItemRQ As doc_itemDocumento
        Dim result As String = ""
        For Each fila As DataRow In p_dtt_lineasSAP.Rows
            dtv_itemsRQ.RowFilter = "cat_catalogo_codigoInventario='" & Replace(fila.Item("itemCode").ToString, "'", "''") & "'"
            If dtv_itemsRQ.Count > 0 Then
                objItemRQ = New doc_itemDocumento(dtv_itemsRQ(0).Item("id"), 0)
                ' Cost is added to what is already stored, not assigned, so each confirmation adds
                ' to it. For example, 4 executed units at costo 2.5 add 10. The executed quantity
                ' is whatever the item holds after f_str_entregarRQ returned.
                objItemRQ.a_dbl_costoEjecutado += objItemRQ.a_dbl_cantidadEjecutado * fila.Item("costo")
                result += objItemRQ.f_strActualizar(Nothing)
            End If
        Next fila
        Return result
    End Function

    ''' <summary>
    ''' Takes the docSAMM of a return in PREFIX-NUMBER form, finds that document for the company and
    ''' loads it as an entry document. The reference must split on "-" into exactly two parts and
    ''' match exactly one document.
    ''' </summary>
    Private Function f_str_confirmaDevolucion(p_dts_datos As DataSet) As String
        Dim p_str_resultado As String
        Dim doc_devolucion As doc_documento
        Dim p_str_documentoReferencia As String = ""
        Dim estadoDocumentoCERId As Integer
        Dim p_dtt_tablasGenericas As DataTable = Nothing

        p_str_resultado = ""
        If p_dts_datos.Tables.Count = 2 Then
            If p_dts_datos.Tables(0).Columns.Contains("docSAMM") And p_dts_datos.Tables(1).Columns.Contains("itemCode") And p_dts_datos.Tables(1).Columns.Contains("costo") And p_dts_datos.Tables(0).Columns.Contains("docEntry") Then
                p_str_documentoReferencia = p_dts_datos.Tables(0).Rows(0).Item("docSAMM")
                ' "DEV-12" splits into "DEV" and "12" and passes; "DEV-1-2" has three parts and is
                ' rejected.
                If p_str_documentoReferencia.Split("-").Length = 2 Then
                    ' Val reads the leading number of the second part, so "12" gives 12 and a
                    ' non-numeric part gives 0.
                    p_dtt_tablasGenericas = doc_documento.f_dttdoc_documentos("prefijo='" & Replace(p_str_documentoReferencia.Split("-")(0), "'", "''") & "' and documento_numero=" & Val(p_str_documentoReferencia.Split("-")(1)), "", "id", m_str_eid)
                    If p_dtt_tablasGenericas.Rows.Count = 1 Then
                        ' Item(0) is the id because the query asks only for the id column.
                        doc_devolucion = New doc_documento_entrada(p_dtt_tablasGenericas.Rows(0).Item(0), 0)
                        If doc_devolucion.a_int_id > 0 Then
                            If estadoDocumentoCERId > 0 Then

                            Else
                                p_str_resultado = "estadoCerradoNoConfiguradoParaEntrada"
                            End If
                        Else
                            p_str_resultado = "docSAMM " & p_str_documentoReferencia & "noEsEntrada"
                        End If

                    Else
                        p_str_resultado = "docSAMM " & p_str_documentoReferencia & "noEstaUnicaVez"
                    End If
                Else
                    p_str_resultado = "docSAMMdebeSerEnFormaDEV-1"
                End If
            Else
                p_str_resultado = "CamposIncorrectos"
            End If
        Else
            p_str_resultado = "NumTablasIncorrecto"
        End If
        Return p_str_resultado
    End Function

    ''' <summary>
    ''' Builds a rental record from the header (client, first branch, dates, a name from docEntry),
    ''' lists every line's itemName in the observations, one per line, inserts the record, and then
    ''' stores each line as a zzu_itemRentaSap linked through the new a_int_id.
    ''' </summary>
    Private Function f_str_creaAlquiler(p_dts_datos As DataSet) As String
        Dim p_str_resultado As String
        Dim equipoRenta As equ_alquiler = Nothing
        Dim p_str_tercero As String = ""
        Dim tablaGenerica As DataTable
        Dim fila As DataRow

        p_str_resultado = ""
        If p_dts_datos.Tables.Count = 2 Then
            If p_dts_datos.Tables(0).Columns.Contains("cardCode") And p_dts_datos.Tables(0).Columns.Contains("docEntry") And p_dts_datos.Tables(0).Columns.Contains("fechaDoc") Then
                fila = p_dts_datos.Tables(0).Rows(0)
                p_str_tercero = fila.Item("cardCode")
                equipoRenta = New equ_alquiler(m_int_idUsuario)
                tablaGenerica = ter_tercero.f_dttter_terceros("tercero_codigo='" & Replace(p_str_tercero, "'", "''") & "'", "", "id", m_str_eid)
                If tablaGenerica.Rows.Count = 1 Then
                    equipoRenta.a_int_id_tercero = tablaGenerica.Rows(0).Item("id")
                    tablaGenerica = ter_sucursal.f_dttter_sucursales("id_tercero=" & equipoRenta.a_int_id_tercero, "", "id,id_zona", m_str_eid)
                    If tablaGenerica.Rows.Count > 0 Then
                        equipoRenta.a_int_id_sucursal = tablaGenerica.Rows(0).Item("id")
                    End If
                End If

                ' fechaEntrega is read here without being in the column check, so it must be
                ' present.
                equipoRenta.a_dat_fechaCompromiso_ff = f_dat_valorFecha(fila.Item("fechaDoc"))
                equipoRenta.a_dat_fechaFin_ff = f_dat_valorFecha(fila.Item("fechaEntrega"))
                equipoRenta.a_str_alquiler = "Contrato Alquiler " & fila.Item("docEntry")
                tablaGenerica = p_dts_datos.Tables(1)
                For Each fila In tablaGenerica.Rows
                    equipoRenta.a_str_observaciones &= fila.Item("itemName") & vbNewLine
                Next fila
                p_str_resultado = p_str_resultado + equipoRenta.f_strInsertar(m_str_uid, m_str_eid, Nothing)

                For Each fila In tablaGenerica.Rows
                    Dim obj_itemRenta = New zzu_itemRentaSap(m_int_idUsuario)
                    With obj_itemRenta
                        .a_int_id_alquiler = equipoRenta.a_int_id
                        .a_dbl_cantidad = fila.Item("cantidad")
                        .a_dbl_costo = fila.Item("costo")
                        .a_str_codigo = fila.Item("itemCode")
                        .a_str_descripcion = fila.Item("itemName")
                    End With
                    obj_itemRenta.f_strInsertar(m_str_uid, m_str_eid, Nothing)
                Next fila
            Else
                p_str_resultado = "CamposIncorrectos"
            End If
        Else
                p_str_resultado = "NumTablasIncorrecto"
        End If
        Return p_str_resultado
    End Function
    ''' <summary>
    ''' Handles an OrdenVenta by creating a quotation document under the subtype whose prefijo is
    ''' SAA. It sets the client and first branch, the dates and the initial state, and then inserts
    ''' one priced item per line in table 1. The items are inserted only if the header insert
    ''' returned "".
    ''' </summary>
    Private Function f_str_creaSolicitudAperturaAlquiler(p_dts_datos As DataSet) As String
        Dim p_str_resultado As String
        Dim cotizacion As doc_documento_cotizacion = Nothing
        Dim p_str_tercero As String = ""
        Dim tablaGenerica As DataTable
        Dim fila As DataRow

        p_str_resultado = ""
        If p_dts_datos.Tables.Count = 2 Then
            If p_dts_datos.Tables(0).Columns.Contains("cardCode") And p_dts_datos.Tables(0).Columns.Contains("docEntry") And p_dts_datos.Tables(0).Columns.Contains("fechaDoc") Then
                fila = p_dts_datos.Tables(0).Rows(0)
                p_str_tercero = fila.Item("cardCode")
                cotizacion = New doc_documento_cotizacion(m_int_idUsuario)
                tablaGenerica = ter_tercero.f_dttter_terceros("tercero_codigo='" & Replace(p_str_tercero, "'", "''") & "'", "", "id", m_str_eid)
                If tablaGenerica.Rows.Count = 1 Then
                    cotizacion.a_int_id_tercero_cliente = tablaGenerica.Rows(0).Item("id")
                    tablaGenerica = ter_sucursal.f_dttter_sucursales("id_tercero=" & cotizacion.a_int_id_tercero_cliente, "", "id,id_zona", m_str_eid)
                    If tablaGenerica.Rows.Count > 0 Then
                        cotizacion.a_int_id_sucursal = tablaGenerica.Rows(0).Item("id")
                    End If
                End If
                'traer el subTipo SAA
                Dim tablaSubtipoDocumento As DataTable
                ' Without an SAA subtype nothing is inserted at all and the configuration error is
                ' returned.
                tablaSubtipoDocumento = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("prefijo='SAA'", "", "id", m_str_eid)
                If tablaSubtipoDocumento.Rows.Count > 0 Then
                    cotizacion.a_int_id_subtipoDocumento = tablaSubtipoDocumento.Rows(0).Item("id")
                    cotizacion.a_str_prefijo = "SAA"
                    ' The document date is the time of receipt; the suggested and limit dates come
                    ' from the sent fechaDoc and fechaEntrega, and fechaEntrega is required though
                    ' it is not checked above.
                    cotizacion.a_dat_fecha_fh = Now
                    cotizacion.a_dat_fechaSugerida_fh = f_dat_valorFecha(fila.Item("fechaDoc"))
                    cotizacion.a_dat_fechaLimite_fh = f_dat_valorFecha(fila.Item("fechaEntrega"))

                    cotizacion.a_str_documento = "Contrato Alquiler " & fila.Item("docEntry")
                    cotizacion.a_str_documento_cotizacion = "Contrato Alquiler " & fila.Item("docEntry")
                    ' The initial state comes from the chosen subtype, so the quotation starts
                    ' where that subtype's workflow begins.
                    cotizacion.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(cotizacion.a_int_id_subtipoDocumento, m_str_eid)

                    tablaGenerica = p_dts_datos.Tables(1)
                    p_str_resultado &= cotizacion.f_strInsertar(m_str_uid, m_str_eid, Nothing)
                    If p_str_resultado = "" Then
                    For Each fila In tablaGenerica.Rows
                        Dim obj_itemCotizacion As New doc_itemDocumento(m_int_idUsuario)
                        obj_itemCotizacion.a_int_id_documento = cotizacion.a_int_id
                        obj_itemCotizacion.a_dbl_cantidadPlaneado = fila.Item("cantidad")
                        obj_itemCotizacion.a_dbl_valorUnitarioPlaneado = fila.Item("costo")

                        ' The discount is optional; without discPrcnt the item keeps its default
                        ' a_dbl_porcdto.
                        If fila.Table.Columns.Contains("discPrcnt") Then obj_itemCotizacion.a_dbl_porcdto = fila.Item("discPrcnt")
                        ' TaxCode is required on every line. The id found is passed straight to
                        ' gen_impuesto, including -1 when no tax matches and -2 when several do,
                        ' and the tax rate is read from that object.
                        Dim p_int_idImpuesto As Integer = f_int_buscarValor("impuesto_codigo", fila.Item("TaxCode"), "gen_impuesto")

                        With New gen_impuesto(p_int_idImpuesto, 0)
                            obj_itemCotizacion.a_dbl_porciva = .a_dbl_valor
                        End With

                        ' Catalogue and cost centre are set only for a single positive match, so
                        ' unknown or ambiguous codes leave them at their defaults.
                        Dim p_int_idCat As Integer = f_int_buscarValor("codigoInventario", fila.Item("itemCode"), "cat_catalogo")
                        If p_int_idCat > 0 Then
                            obj_itemCotizacion.a_int_id_catalogo = p_int_idCat
                        End If
                        If tablaGenerica.Columns.Contains("costingCode") Then
                            Dim p_int_idCentroCosto As Integer = f_int_buscarValor("centroCosto_codigo", fila.Item("costingCode"), "doc_centroCosto")
                            If p_int_idCentroCosto > 0 Then
                                obj_itemCotizacion.a_int_id_centroCosto = p_int_idCentroCosto
                            End If
                        End If

                        obj_itemCotizacion.a_str_itemDocumento = fila.Item("itemName")
                        ' Subtotal is quantity times unit price minus the discount percentage; for
                        ' example, 2 at 100 with a 10% discount gives 200 - 20 = 180.
                        obj_itemCotizacion.a_dbl_subtotalPlaneado = obj_itemCotizacion.a_dbl_cantidadPlaneado * obj_itemCotizacion.a_dbl_valorUnitarioPlaneado - (obj_itemCotizacion.a_dbl_cantidadPlaneado * obj_itemCotizacion.a_dbl_valorUnitarioPlaneado * (obj_itemCotizacion.a_dbl_porcdto * 0.01))
                        ' VAT is applied to the discounted subtotal, so 180 at 19% gives 180 +
                        ' 34.2 = 214.2.
                        obj_itemCotizacion.a_dbl_totalPlaneado = obj_itemCotizacion.a_dbl_subtotalPlaneado + obj_itemCotizacion.a_dbl_subtotalPlaneado * obj_itemCotizacion.a_dbl_porciva / 100

                        p_str_resultado &= obj_itemCotizacion.f_strInsertar(m_str_uid, m_str_eid, Nothing)
                    Next fila
                    End If
                Else
                    p_str_resultado = "No existen solicitudes de alquiler SAA configurados"
                End If
            Else
                    p_str_resultado = "CamposIncorrectos"
            End If
        Else
                p_str_resultado = "NumTablasIncorrecto"
        End If
        Return p_str_resultado
    End Function

    ''' <summary>
    ''' Moves the equipment whose Serial is given to the branch coded CHATARRA and registers the
    ''' transfer against the work order named in OT_SAMM, with DocDate, docEntry and the equipment's
    ''' current hour meter. Reached only from a docSAMM starting with "TRA", so table 0 must carry
    ''' docSAMM as well as the columns checked here. It returns "" on success or an error text at
    ''' the first failed lookup.
    ''' </summary>
    Private Function f_str_moverEquipoChatarrizado(p_dts_equipo As DataSet) As String
        Dim datosEquipo As DataRow
        Dim dtt_equipo As DataTable

        Dim dtt_sucursalCHATARRA As DataTable

        If p_dts_equipo.Tables.Count = 1 Then
            If p_dts_equipo.Tables(0).Columns.Contains("Serial") And p_dts_equipo.Tables(0).Columns.Contains("DocDate") And p_dts_equipo.Tables(0).Columns.Contains("OT_SAMM") And p_dts_equipo.Tables(0).Columns.Contains("docEntry") Then
                datosEquipo = p_dts_equipo.Tables(0).Rows(0)
                dtt_equipo = equ_equipo.f_dttequ_equipos("equipo_serial='" & Replace(datosEquipo.Item("Serial").ToString, "'", "''") & "'", "", "id", m_str_eid)
                If dtt_equipo.Rows.Count > 0 Then
                    ' The target owner is taken from the CHATARRA branch's own id_tercero, so the
                    ' equipment moves to whichever client owns that branch.
                    dtt_sucursalCHATARRA = ter_sucursal.f_dttter_sucursales("sucursal_codigo='CHATARRA'", "", "id,id_tercero", m_str_eid)
                    If dtt_sucursalCHATARRA.Rows.Count > 0 Then
                        Dim dtt_documentoOT As DataTable
                        Dim dtt_estadoDestinoOT As DataTable

                        Dim p_str_codigoOT As String

                        p_str_codigoOT = p_dts_equipo.Tables(0).Rows(0).Item("OT_SAMM").ToString
                        If p_str_codigoOT.Contains("-") Then
                            ' OT_SAMM is split like docSAMM: the text before the first "-" is the
                            ' prefix and Val of the second part is the number.
                            dtt_documentoOT = doc_documento.f_dttdoc_documentos("prefijo='" & Replace(p_str_codigoOT.Split("-")(0), "'", "''") & "' and documento_numero=" & Val(p_str_codigoOT.Split("-")(1)), "", "id", m_str_eid)
                            If dtt_documentoOT.Rows.Count > 0 Then
                                ' The work-order state CHA must be configured before anything is
                                ' written; without it no transfer is registered.
                                dtt_estadoDestinoOT = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("estadoTipoDocumento_codigo='CHA' and id_tipodocumento=" & enu_tipoDocumento.orden_de_trabajo, "", "id", m_str_eid)
                                If dtt_estadoDestinoOT.Rows.Count > 0 Then
                                    Dim eqOT As New equ_equipo(dtt_equipo.Rows(0).Item("id"), m_int_idUsuario)
                                    ' Equipment is loaded fresh, so the hour meter passed is the
                                    ' stored current value and not a value from the payload.
                                    Dim p_str_resTraslado As String = Equipo.f_str_registrarInstalacionOTraslado(eqOT, dtt_sucursalCHATARRA.Rows(0).Item("id_tercero"), dtt_sucursalCHATARRA.Rows(0).Item("id"), dtt_documentoOT.Rows(0).Item("id"), p_dts_equipo.Tables(0).Rows(0).Item("DocDate"), p_dts_equipo.Tables(0).Rows(0).Item("docEntry"), m_int_idUsuario, eqOT.a_dbl_horometroActual, m_str_uid, m_str_eid, False, False)
                                    If p_str_resTraslado <> "" Then Return p_str_resTraslado
                                    Dim objDoc As New doc_documento(dtt_documentoOT.Rows(0).Item("id"), m_int_idUsuario)
                                    Dim p_int_idEstado As Integer = dtt_estadoDestinoOT.Rows(0).Item("id")
                                Else
                                    Return "Estado destino de OT no encontrado"
                                End If
                            Else
                                Return "Documento OT no existe"
                            End If
                        Else
                            Return "Documento OT mal formado"
                        End If

                    Else
                        Return "Sucursal CHATARRA no encontrada"
                    End If
                Else
                    Return "Serial no encontrado"
                End If
            Else
                Return "Campos Incorrectos -serial"
            End If
        End If
        Return ""

    End Function
    ''' <summary>
    ''' Finds the id of the single row whose field equals the given value, in any data-layer table
    ''' named by p_str_tabla. It reflects on the assembly that contains cat_atributo for the type
    ''' capadatos.samm_datos.&lt;table&gt;, with dots replaced by underscores. It then calls that
    ''' type's static method "f_dtt" plus the plural from f_str_plural, passing filter, "", "id" and
    ''' company. An unknown type gives -1 without an exception.
    ''' </summary>
    Function f_int_buscarValor(ByVal p_str_campoBusqueda As String, ByVal p_str_valorCampoBusqueda As String, ByVal p_str_tabla As String) As Integer
        'retorna el id dado codigoInventarios.
        '=-2 La tabla tiene mas de 1 registro
        '=-1 No se encontraron datos.
        Dim p_int_id As Integer = -1
        Dim tipoTabla As Type
        Dim metodoTabla As System.Reflection.MethodInfo
        Dim dtt_datos As DataTable = Nothing
        '2.obtener tabla dtt
        tipoTabla = Reflection.Assembly.GetAssembly(GetType(cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        If Not tipoTabla Is Nothing Then


            metodoTabla = tipoTabla.GetMethod("f_dtt" & Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            ' The argument array must match the four-parameter shape used by every f_dtt... call
            ' in this class: filter, order, columns, company.
            Dim p As Object() = {p_str_campoBusqueda & "='" & Replace(p_str_valorCampoBusqueda, "'", "''") & "'", "", "id", m_str_eid}
            Try
                ' If GetMethod found nothing, Invoke on Nothing throws NullReferenceException.
                ' Exceptions raised inside the target arrive wrapped in TargetInvocationException.
                ' Both are caught below and rethrown with only the outer message.
                dtt_datos = metodoTabla.Invoke(Nothing, p)
                If Not dtt_datos Is Nothing Then
                    If dtt_datos.Rows.Count = 1 Then
                        p_int_id = dtt_datos.Rows(0).Item("id")
                    ElseIf dtt_datos.Rows.Count > 1 Then
                        p_int_id = -2 'mas de 1 registro
                    End If
                End If
            Catch ex As Exception
                Throw New Exception("f_int_buscarValor:" & ex.Message)
            End Try
        End If
        Return p_int_id
    End Function

    ''' <summary>
    ''' Parses an eight-character year, month and day string, such as the date fields sent by the
    ''' caller. Any other length or a non-numeric part returns the 1/1/1900 sentinel. A numeric but
    ''' impossible month or day, such as month 13, passes the checks and throws in the Date
    ''' constructor.
    ''' </summary>
    Private Function f_dat_valorFecha(p As String) As Date
        Dim p_dat_fecha As Date
        p_dat_fecha = #1/1/1900#
        If p.Length = 8 Then
            Dim num1 As Integer = 0
            Dim anio As String
            Dim res1 As Boolean
            Dim res2 As Boolean
            Dim mes As String
            Dim dia As String

            anio = p.Substring(0, 4)
            num1 = 0
            res1 = Integer.TryParse(anio, num1)

            mes = p.Substring(4, 2)
            num1 = 0
            res2 = Integer.TryParse(mes, num1)

            dia = p.Substring(6, 2)
            num1 = 0

            ' `=` binds tighter than And, so this reads res1 And (res2 = True) And the day parse;
            ' all three parses must succeed.
            If res1 And res2 = True And Integer.TryParse(dia, num1) Then
                ' The substrings are converted implicitly to Integer for the year, month and day
                ' arguments.
                p_dat_fecha = New Date(p.Substring(0, 4), p.Substring(4, 2), p.Substring(6, 2))
            End If

        End If
        Return p_dat_fecha
    End Function
    ''' <summary>
    ''' Builds the delivery table that f_str_entregarRQ consumes. It has one row per sent line that
    ''' matches exactly one requisition item, with entregar set to the sent quantity (0 when it is
    ''' not numeric), ejecutado and existencia set to 0, and saldo set to 0 - entregar. Lines with
    ''' no unique match are left out. The warehouse is also returned ByRef, taken from the first
    ''' matched item.
    ''' </summary>
    Private Function f_dtt_datosTabla(ByVal p_dtt_items As DataTable, ByVal p_int_idDoc As Integer, ByRef p_int_idBodega As Integer) As DataTable
        Dim p_dtt_temp As New DataTable

        p_dtt_temp.Columns.Add(New DataColumn("id", GetType(Integer)))
        p_dtt_temp.Columns.Add(New DataColumn("ejecutado", GetType(Decimal)))
        p_dtt_temp.Columns.Add(New DataColumn("entregar", GetType(Decimal)))
        p_dtt_temp.Columns.Add(New DataColumn("existencia", GetType(Integer)))
        p_dtt_temp.Columns.Add(New DataColumn("saldo", GetType(Integer)))
        Dim nfila As DataRow
        For Each fila As DataRow In p_dtt_items.Rows
            nfila = p_dtt_temp.NewRow
            If IsNumeric(fila.Item("cantidad")) Then
                nfila.Item("entregar") = fila.Item("cantidad")
            Else
                nfila.Item("entregar") = 0

            End If
            nfila.Item("id") = f_intIdItem(fila.Item("itemCode"), p_int_idDoc)
            If nfila.Item("id") > 0 Then

                nfila.Item("ejecutado") = 0
                nfila.Item("existencia") = 0
                ' With existencia fixed at 0, saldo is the negated quantity: entregar 3 gives
                ' saldo -3.
                nfila.Item("saldo") = nfila.Item("existencia") - nfila.Item("entregar")
                p_dtt_temp.Rows.Add(nfila)
                ' The warehouse is set only while it is still 0, so the first matched item decides
                ' it for the whole delivery.
                If p_int_idBodega = 0 Then
                    p_int_idBodega = New doc_itemDocumento(nfila.Item("id"), -1).a_int_id_bodega
                End If
            End If

        Next fila
        Return p_dtt_temp
    End Function
    ''' <summary>
    ''' Returns the id of the requisition item carrying this inventory code on the given document,
    ''' only when exactly one such item exists; none or duplicates give 0, which the caller treats
    ''' as no match.
    ''' </summary>
    Private Function f_intIdItem(p_str_codigoItem As String, p_int_idDocumento As Integer) As Integer
        Dim resultado As Integer

        Dim p_dtt_itemRQ As DataTable
        p_dtt_itemRQ = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & p_int_idDocumento & " and cat_catalogo_codigoInventario='" & Replace(p_str_codigoItem, "'", "''") & "'", "", "id", m_str_eid)
        If p_dtt_itemRQ.Rows.Count = 1 Then
            resultado = p_dtt_itemRQ.Rows(0).Item("id")
        Else
            resultado = 0
        End If

        Return resultado
    End Function
End Class
