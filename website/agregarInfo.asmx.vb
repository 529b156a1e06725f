' Receives a batch of records as XML through two web methods, converts it to a DataSet and,
' depending on the table name, creates or updates third parties, catalog items, warehouse stock,
' contacts, equipment, branches, rentals or equipment readings through the capadatos data layer.
' Each row goes to one handler, which looks up an existing record by its code or serial and then
' either inserts or updates it. Generic inserts and updates build their column and value lists by
' matching the incoming columns against the table schema returned by columnas.f_dtt_columnas, and
' codes sent in id_ columns are turned into ids by reflection on the data-layer types. Most
' handlers report success with an empty string and failure with a message, and the entry point
' joins one result per row of a single-table batch into the reply. The uid, eid and user id set in
' the constructor are shared by most of the data-layer calls.
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic
Imports capadatos
Imports System.Reflection
Imports samm_logica

''' <summary>
''' Resumen descriptivo de agregarInfo
''' </summary>
<WebService(Description:="WebService Integracion SAMM", Name:="agregarInfo", Namespace:="http://proveedor.example/intgr")>
<WebServiceBinding(ConformsTo:=WsiProfiles.None)>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class agregarInfo
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Value from f_str_licencia(True); it is passed as the uid argument to inserts and state
    ''' changes, and as the first literal written by f_str_valoresCampos.
    ''' </summary>
    Dim m_str_uid As String
    ''' <summary>
    ''' Fixed eid "01" used by most lookups and inserts. f_dtt_consultar passes an empty eid
    ''' instead, and f_str_consultarExistencias takes the eid from the incoming row.
    ''' </summary>
    Dim m_str_eid As String
    ''' <summary>
    ''' Web-service user id, written as id_usuario_modifico and passed to the data-layer object
    ''' constructors. The update of existing warehouse stock loads its object with user 1 instead.
    ''' </summary>
    Dim m_int_idUsuario As Integer
    ''' <summary>
    ''' ASMX creates a service instance per request, so these three values are read again for each
    ''' call, before any web method runs.
    ''' </summary>
    Sub New()

        m_str_uid = samm_web.web.f_str_licencia(True)
        m_str_eid = "01"
        m_int_idUsuario = samm_web.web.f_int_usuarioWebService
    End Sub

    ''' <summary>
    ''' Entry point for clients that send the DataSet XML as a string. The text goes unchanged to
    ''' the shared routine.
    ''' </summary>
    <WebMethod()>
    Public Function agregarInformacion(ByVal p_str_dsInfoSamm As String) As String
        Return f_str_agregarInformacion(p_str_dsInfoSamm)
    End Function


    ''' <summary>
    ''' Entry point for clients that send the XML as an element. Its OuterXml is fed to the same
    ''' routine, so both methods give the same reply for the same document. A Nothing element throws
    ''' here, before the routine's Try is reached.
    ''' </summary>
    <WebMethod()>
    Public Function info(ByVal p_xml_dsInfoSamm As XmlElement) As String
        Return f_str_agregarInformacion(p_xml_dsInfoSamm.OuterXml)
    End Function

    ''' <summary>
    ''' Logs the raw request, converts it to a DataSet and dispatches on the table name. A single
    ''' table is processed row by row, and each row appends a CR LF plus either OK or the handler's
    ''' message. So a three-row batch whose second row fails yields OK, the message and OK on
    ''' separate lines. Two tables are handled only when the first is ter_tercero, and any other
    ''' table count gives NumTablasIncorrecto. An exception thrown anywhere, including during value
    ''' formatting, ends the whole batch with estructuraNoValida plus the exception message.
    ''' </summary>
    Private Function f_str_agregarInformacion(ByVal xml As String) As String
        Dim l_str_retorno As String
        Dim l_str_errores As String = ""

        Try
            ' Writes the incoming XML to a daily file, logXML- followed by the four-digit year and
            ' the two-digit month and day, under plantillas/logs two levels above the request.
            ' This happens before parsing, so malformed input is still recorded.
            Log.s_escribirLog(xml, "", Server.MapPath("../../plantillas/logs/logXML-" & CStr(Now.Year) & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, m_int_idUsuario)
            Dim l_str_error As String
            Dim l_dtt_tabla As DataTable
            ' Each table in the resulting DataSet is treated as one entity, and its TableName
            ' selects the handler below.
            Dim l_dts_datos As DataSet = Miscelanea.ConvertXMLToDataSet(xml)
            If l_dts_datos.Tables.Count = 1 Then
                l_dtt_tabla = l_dts_datos.Tables(0)
                For Each l_dtr_registro As DataRow In l_dtt_tabla.Rows
                    ' Reset for each row, so one row's result never carries over to the next.
                    l_str_error = ""
                    ' TableName is compared with the enum member names as text, so the XML element
                    ' names must match them exactly, including case.
                    If l_dtt_tabla.TableName = m_enu_tabla.ter_tercero.ToString Then
                        l_str_error = f_str_crearTercero(l_dtr_registro)
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.cat_catalogo_equipo.ToString Then
                        l_str_error = f_str_crearCatalogo(l_dtr_registro, "equipo")
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.cat_catalogo_repuesto.ToString Then
                        l_str_error = f_str_crearCatalogo(l_dtr_registro, "repuesto")
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.cat_catalogo_otro.ToString Then
                        l_str_error = f_str_crearCatalogo(l_dtr_registro, "otro")
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.cat_catalogo_actividad.ToString Then
                        l_str_error = f_str_crearCatalogo(l_dtr_registro, "actividad")
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.cat_catalogo_producto.ToString Then
                        l_str_error = f_str_crearCatalogo(l_dtr_registro, "producto")
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.cat_catalogo_bodega.ToString Then
                        ' The cat_catalogo_bodega table updates stock per warehouse rather than
                        ' creating a catalog item.
                        l_str_error = f_str_consultarExistencias(l_dtr_registro)
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.ter_contacto.ToString Then
                        l_str_error = f_str_crearContacto(l_dtr_registro)
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.equ_equipo.ToString() Then
                        l_str_error = f_str_crearEquipos(l_dtr_registro)
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.ter_sucursal.ToString() Then
                        l_str_error = f_str_crearSucursal(l_dtr_registro)
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.equ_alquiler.ToString() Then
                        l_str_error = f_str_crearAlquiler(l_dtr_registro)
                    ElseIf l_dtt_tabla.TableName = m_enu_tabla.equ_trazabilidad.ToString Then
                        ' Traceability also receives the whole table, so that every column name
                        ' can be tested as a measured variable.
                        l_str_error = f_str_crearTrazabilidad(l_dtr_registro, l_dtt_tabla)
                    Else
                        ' An unknown table name does not abort the batch. Each of its rows reports
                        ' TablaDesconocida.
                        l_str_error = "TablaDesconocida"
                    End If
                    ' An empty handler result is reported as OK. Handlers that return a new id on
                    ' success have that id reported here instead.
                    If l_str_error = "" Then
                        l_str_errores = l_str_errores & vbCrLf & "OK"
                    Else
                        l_str_errores = l_str_errores & vbCrLf & l_str_error
                    End If
                Next
            ElseIf l_dts_datos.Tables.Count = 2 Then
                ' Two-table input is read as third parties plus their price lists, with the second
                ' table matched by tercero_codigo. The handler's result goes to l_str_error while
                ' l_str_errores stays empty, so the reply for this path is the empty text. A first
                ' table with any other name processes nothing.
                If l_dts_datos.Tables(0).TableName = m_enu_tabla.ter_tercero.ToString Then
                    l_str_error = f_str_crearTercero(l_dts_datos.Tables(0), l_dts_datos.Tables(1))
                End If
            Else
                ' Replaces whatever was built so far. With no rows processed, this is the whole
                ' reply.
                l_str_errores = "NumTablasIncorrecto"
            End If
            ' A leading CR LF shows that at least one row was processed. In that case the first
            ' character is trimmed and the per-row text is returned without a second log entry.
            ' Otherwise the reply, either NumTablasIncorrecto or empty, is also written to the
            ' daily log.
            If l_str_errores.StartsWith(vbCrLf) Then
                l_str_retorno = l_str_errores.Substring(1, l_str_errores.Length - 1)
            Else
                Log.s_escribirLog(l_str_errores, "", Server.MapPath("../../plantillas/logs/" & CStr(Now.Year) & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, m_int_idUsuario)
                l_str_retorno = l_str_errores
            End If
        Catch ex As Exception
            ' Failures go to the same daily log file as rejected batches, and the reply keeps the
            ' exception message after the estructuraNoValida prefix.
            Log.s_escribirLog(ex.Message, "", Server.MapPath("../../plantillas/logs/" & CStr(Now.Year) & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, m_int_idUsuario)
            l_str_retorno = "estructuraNoValida: " & ex.Message
        End Try
        Return l_str_retorno
    End Function
    ''' <summary>
    ''' Builds a rental from optional columns and inserts it. The branch, third party and document
    ''' subtype are resolved from their codes, and the parent document from a prefix-number pair.
    ''' When the insert succeeds and a parent document was given, the parent moves to the state that
    ''' the document flow defines for the ALQ subtype, starting from the parent's current subtype
    ''' and state. Returns the state-change message on that path, an empty string on a plain
    ''' successful insert, or the insert's message on failure.
    ''' </summary>
    Private Function f_str_crearAlquiler(ByVal t_dtr As DataRow) As String
        Dim l_int_idDocumento As Integer
        Dim l_str_retorno As String
        Dim l_str_mensaje As String = ""
        Dim l_equ_alquiler As New capadatos.samm_datos.equ_alquiler(m_int_idUsuario)
        If t_dtr.Table.Columns.Contains("alquiler") Then
            ' IIf evaluates both branches and returns an Object. A blank cell becomes the empty
            ' string before it is assigned to the typed property.
            l_equ_alquiler.a_str_alquiler = IIf(t_dtr("alquiler").ToString <> "", t_dtr("alquiler"), "")
        End If
        If t_dtr.Table.Columns.Contains("alquiler_codigo") Then
            l_equ_alquiler.a_str_alquiler_codigo = IIf(t_dtr("alquiler_codigo").ToString <> "", t_dtr("alquiler_codigo"), "")
        End If
        If t_dtr.Table.Columns.Contains("fechaCompromiso_ff") Then
            l_equ_alquiler.a_dat_fechaCompromiso_ff = IIf(t_dtr("fechaCompromiso_ff").ToString <> "", t_dtr("fechaCompromiso_ff"), "")
        End If
        If t_dtr.Table.Columns.Contains("id_sucursal") Then
            ' A code that matches no branch leaves the property at its default, and the rental is
            ' still inserted.
            Dim l_dtt_sucursal = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("sucursal_codigo='" & f_str_escaparComillas(t_dtr("id_sucursal")) & "'", "", "id", m_str_eid)
            If l_dtt_sucursal.Rows.Count > 0 Then
                l_equ_alquiler.a_int_id_sucursal = l_dtt_sucursal.Rows(0)("id")
            End If
        End If
        If t_dtr.Table.Columns.Contains("id_tercero") Then
            ' The same rule holds for the third party: an unknown tercero_codigo is not an error
            ' here.
            Dim l_dtt_tercero = capadatos.samm_datos.ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_escaparComillas(t_dtr("id_tercero")) & "'", "", "id", m_str_eid)
            If l_dtt_tercero.Rows.Count > 0 Then
                l_equ_alquiler.a_int_id_tercero = l_dtt_tercero.Rows(0)("id")
            End If
        End If
        If t_dtr.Table.Columns.Contains("id_subtipoDocumento") Then
            ' The subtype is looked up by its prefijo, not by an id.
            Dim l_dtt_alq = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("prefijo='" & f_str_escaparComillas(t_dtr("id_subtipoDocumento")) & "'", "", "id", m_str_eid)
            If l_dtt_alq.Rows.Count > 0 Then
                l_equ_alquiler.a_int_id_subtipoDocumento = l_dtt_alq.Rows(0)("id")
            End If
        End If
        If t_dtr.Table.Columns.Contains("fechaFin_ff") Then
            l_equ_alquiler.a_dat_fechaFin_ff = IIf(t_dtr("fechaFin_ff").ToString <> "", t_dtr("fechaFin_ff"), "")
        End If
        If t_dtr.Table.Columns.Contains("mesVencido") Then
            l_equ_alquiler.a_bol_mesVencido = IIf(t_dtr("mesVencido").ToString <> "", t_dtr("mesVencido"), "")
        End If
        If t_dtr.Table.Columns.Contains("observaciones") Then
            l_equ_alquiler.a_str_observaciones = IIf(t_dtr("observaciones").ToString <> "", t_dtr("observaciones"), "")
        End If
        If t_dtr.Table.Columns.Contains("id_documento") Then
            ' id_documento is expected as PREFIX-NUMBER, and only the first two dash-separated
            ' parts are used. For ABC-125 the filter becomes prefijo='ABC' AND
            ' documento_numero='125'. A value without a dash, or one that matches no document,
            ' rejects the row before anything is inserted.
            If t_dtr("id_documento").ToString.Contains("-") Then
                Dim l_dtt_documento = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("prefijo='" & f_str_escaparComillas(t_dtr("id_documento").ToString.Split("-")(0)) & "' AND documento_numero='" & f_str_escaparComillas(t_dtr("id_documento").ToString.Split("-")(1)) & "'", "", "id", m_str_eid)
                If l_dtt_documento.Rows.Count > 0 Then
                    l_int_idDocumento = l_dtt_documento.Rows(0)("id")
                Else
                    Return "alquiler_NoDocumentoPadre"
                End If
            Else
                Return "alquiler_NoDocumentoPadre"
            End If
        End If
        ' Without an id_documento column the id stays 0, which also skips the state change below.
        l_equ_alquiler.a_int_id_documento = l_int_idDocumento
        ' An empty reply from f_strInsertar is treated as success. Any other text is the error to
        ' report.
        l_str_retorno = l_equ_alquiler.f_strInsertar(m_str_uid, m_str_eid)
        l_equ_alquiler = Nothing
        If l_str_retorno = "" Then
            If l_int_idDocumento > 0 Then
                Dim l_doc_documento As New capadatos.samm_datos.doc_documento(l_int_idDocumento, m_int_idUsuario)
                ' The flow lookup needs the ALQ subtype id and the parent's current subtype and
                ' state. Its id_estadoTipoDocumento_resultado column is the state to move to. When
                ' no flow row matches, the parent is left as it is and the rental still reports
                ' success.
                Dim l_dtt_subtipoDoc = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("prefijo='ALQ'", "", "id", m_str_eid)
                Dim l_dtt_estadoCambio = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & l_doc_documento.a_int_id_subtipoDocumento & " AND id_estadoTipoDocumento_origen=" & l_doc_documento.a_int_id_estadoTipoDocumento & " AND id_subtipoDocumento_destino=" & l_dtt_subtipoDoc.Rows(0)("id"), "", "id_estadoTipoDocumento_resultado", m_str_eid)
                If l_dtt_estadoCambio.Rows.Count > 0 Then
                    Dim l_doc_controlador = New Documento()
                    ' The fixed eid fills all three entity arguments of the state change.
                    l_str_mensaje = l_doc_controlador.f_str_cambiarEstadoDocumento(l_doc_documento, l_dtt_estadoCambio.Rows(0)("id_estadoTipoDocumento_resultado"), m_str_eid, m_str_uid, m_int_idUsuario, m_str_eid, m_str_eid)
                End If

            End If
        Else
            l_str_mensaje = l_str_retorno
        End If
        Return l_str_mensaje
    End Function

    ''' <summary>
    ''' Registers an equipment reading. It finds the active equipment by serial or code and checks
    ''' the optional equipment state. It then records a value for each table column that is an
    ''' active variable attribute, and finally updates the hour meter together with the rental the
    ''' equipment belongs to. The serial, fecha and horometro values must be non-empty, and when an
    ''' equipo_codigo column is present it must be non-empty too. Returns the first message
    ''' produced, or an empty string when every step succeeds.
    ''' </summary>
    Private Function f_str_crearTrazabilidad(ByVal t_dtr As DataRow, ByVal t_dtt As DataTable) As String
        Dim l_str_mensaje As String = ""
        Dim l_int_idEquipo As Integer
        Dim l_int_idEstado As Integer

        ' The column existence checks come first, because reading a missing column would throw and
        ' end the whole batch.
        If Not t_dtr.Table.Columns.Contains("horometro") Then
            Return "horometroRequerido"
        End If
        If Not t_dtr.Table.Columns.Contains("fecha") Then
            Return "fechaRequerido"
        End If

        If Not (t_dtr.Table.Columns.Contains("serial")) Then
            Return "serialRequerido"
        End If
        If t_dtr("fecha") = "" Then
            Return "fecha vacia"
        End If
        If t_dtr("horometro") = "" Then
            Return "horometro vacio"
        End If
        ' Serial is known to exist at this point, so the last branch applies whenever
        ' equipo_codigo exists, and that branch requires both values to be filled.
        If t_dtr.Table.Columns.Contains("serial") And Not t_dtr.Table.Columns.Contains("equipo_codigo") Then
            If t_dtr("serial") = "" Then
                Return "serial vacio"
            End If
        ElseIf Not t_dtr.Table.Columns.Contains("serial") And t_dtr.Table.Columns.Contains("equipo_codigo") Then
            If t_dtr("equipo_codigo") = "" Then
                Return "equipo_codigo vacio"
            End If
        ElseIf t_dtr.Table.Columns.Contains("serial") And t_dtr.Table.Columns.Contains("equipo_codigo") Then
            If t_dtr("serial") = "" And t_dtr("equipo_codigo") = "" Then
                Return "codigo y serial vacios"
            Else
                If t_dtr("equipo_codigo") = "" Then
                    Return "codigo vacio"
                End If
                If t_dtr("serial") = "" Then
                    Return "serial vacio"
                End If
            End If
        End If

        Dim l_trz_trazabilidad As New capadatos.samm_datos.equ_trazabilidad(m_int_idUsuario)
        With l_trz_trazabilidad
            If t_dtr.Table.Columns.Contains("serial") Then
                ' Serial is tried first. A miss becomes an error only when there is no
                ' equipo_codigo column to fall back on.
                Dim l_dtt_equipo = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("active = 1 and equipo_serial='" & f_str_escaparComillas(t_dtr("serial")) & "'", "", "id", m_str_eid)
                If l_dtt_equipo.Rows.Count > 0 Then
                    .a_int_id_equipo = l_dtt_equipo.Rows(0)("id")
                    l_int_idEquipo = l_dtt_equipo.Rows(0)("id")
                ElseIf Not t_dtr.Table.Columns.Contains("equipo_codigo") And l_dtt_equipo.Rows.Count <= 0 Then
                    l_str_mensaje = "Equipo no encontrado"
                End If
            End If
            ' The code lookup runs only if the serial did not resolve and no error has been set.
            If t_dtr.Table.Columns.Contains("equipo_codigo") And l_int_idEquipo = 0 And l_str_mensaje = "" Then
                Dim l_dtt_equipo = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("active = 1 and equipo_codigo='" & f_str_escaparComillas(t_dtr("equipo_codigo")) & "'", "", "id", m_str_eid)
                If Not t_dtr("equipo_codigo") = "" Then
                    If Not l_dtt_equipo.Rows.Count <= 0 Then
                        .a_int_id_equipo = l_dtt_equipo.Rows(0)("id")
                        l_int_idEquipo = l_dtt_equipo.Rows(0)("id")
                    Else
                        l_str_mensaje = "Equipo no encontrado"
                    End If
                Else
                    l_str_mensaje = "Equipo no encontrado"
                End If
            End If
            Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(l_int_idEquipo, m_int_idUsuario)
            ' Each assignment below is gated on an empty message, so a failed equipment lookup
            ' stops further work.
            If t_dtr.Table.Columns.Contains("fecha") And l_str_mensaje = "" Then
                .a_dat_fecha_ff = IIf(t_dtr("fecha").ToString <> "", t_dtr("fecha"), "")
            End If
            If t_dtr.Table.Columns.Contains("horometro") And l_str_mensaje = "" Then
                l_trz_trazabilidad.a_dbl_horometro = t_dtr("horometro")
            End If
            If t_dtr.Table.Columns.Contains("estadoEquipo") And l_str_mensaje = "" Then
                ' The state must exist among the active equipment states. Its id is also passed to
                ' each variable registration, and it stays 0 when the column is absent.
                Dim l_dtt_estado = capadatos.samm_datos.equ_estadoEquipo.f_dttequ_estadoEquipos("active = 1 and estadoEquipo_codigo= '" & f_str_escaparComillas(t_dtr("estadoEquipo")) & "'", "", "id,estadoEquipo_codigo", m_str_eid)
                If l_dtt_estado.Rows.Count > 0 Then
                    l_int_idEstado = l_dtt_estado.Rows(0)("id")
                    .a_int_id_estadoEquipo = l_int_idEstado
                Else
                    l_str_mensaje = "Estado equipo no encontrado"
                End If
            End If
            If l_str_mensaje = "" Then
                ' Each column name, including serial, fecha and horometro, is checked as a
                ' variable code. Only names with an active esVariable attribute are registered,
                ' each with the row's date and hour meter. The loop stops at the first
                ' registration that returns a message.
                For Each l_dtc_columna As DataColumn In t_dtt.Columns
                    Dim l_int_idVariable As Integer = f_str_Variable(l_dtc_columna.ColumnName, l_int_idEquipo)
                    If l_int_idVariable > 0 Then
                        l_str_mensaje = Equipo.f_str_regVariables(l_int_idEquipo, t_dtr("fecha"), l_dtc_columna.ColumnName, t_dtr("horometro"), t_dtr(l_dtc_columna.ColumnName), l_int_idVariable, m_int_idUsuario, l_int_idEstado, m_str_uid, m_str_eid)
                    End If
                    If l_str_mensaje <> "" Then
                        Exit For
                    End If
                Next
            End If
            If l_str_mensaje = "" Then
                ' The hour-meter update is tagged CreacionEquipo and carries the rental returned
                ' for the equipment. It runs only when every variable registered cleanly.
                Dim l_int_Alquiler As Integer = Equipo.f_int_alquilerDelEquipo(l_int_idEquipo, m_str_eid)
                l_str_mensaje = Equipo.f_str_actualizarHorometro(l_int_idEquipo, 0, t_dtr("horometro"), t_dtr("fecha"), m_int_idUsuario, enu_tipoTraza.CreacionEquipo, "", l_int_Alquiler)
            End If
        End With
        Return l_str_mensaje
    End Function

    ''' <summary>
    ''' Returns the id of the active attribute whose code equals the column name and that is flagged
    ''' esVariable, or 0 when there is none. When several attributes match, the first row returned
    ''' wins.
    ''' </summary>
    Public Function f_str_Variable(ByVal p_str_colum As String, ByVal p_int_idEquipo As Integer) As Integer
        Dim l_dtt = capadatos.samm_datos.cat_atributo.f_dttcat_atributos("active = 1 and atributo_codigo = '" & f_str_escaparComillas(p_str_colum) & "' and esVariable = 1 ", "", "id,atributo,esVariable", m_str_eid)
        Dim l_int_retorno As Integer
        Dim l_equ_equipoAtri As New capadatos.samm_datos.equ_equipoAtributo(m_int_idUsuario)
        If l_dtt.Rows.Count > 0 Then
            l_int_retorno = l_dtt.Rows(0)("id")
        End If
        Return l_int_retorno
    End Function


    ''' <summary>
    ''' Upserts one third party by tercero_codigo. A new record is inserted through the generic
    ''' helpers, which keep only columns that exist in ter_tercero. If that insert returns a numeric
    ''' id and the row has crearSucursal set to true, a branch is created for the new record. An
    ''' existing record is updated with the same column filter. Returns an empty string after a
    ''' plain insert, otherwise the branch-creation message, the insert's non-numeric reply or the
    ''' update's reply.
    ''' </summary>
    Private Function f_str_crearTercero(ByVal t_dtr As DataRow) As String
        If Not t_dtr.Table.Columns.Contains("tercero_codigo") Then
            Return "tercero_codigoRequerido"
        End If
        Dim l_dtt As DataTable
        Dim l_str_retorno As String, l_str_crearSucursal As String = ""
        l_dtt = capadatos.samm_datos.ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_escaparComillas(t_dtr("tercero_codigo")) & "'", "", "id", m_str_eid)
        If l_dtt.Rows.Count = 0 Then
            l_str_retorno = capadatos.samm_datos.tablas.f_str_insertar("ter_tercero", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
            ' A numeric reply is the new id. Any other reply is passed back as it is, so an empty
            ' reply also reads as OK.
            If l_str_retorno <> "" And IsNumeric(l_str_retorno) Then
                If t_dtr.Table.Columns.Contains("crearSucursal") Then
                    ' The crearSucursal text is converted to Boolean for this test. A value that
                    ' cannot be converted throws and ends the batch.
                    If t_dtr("crearSucursal") = True Then
                        l_str_crearSucursal = Tercero.f_str_crearSucursalParaCliente(New capadatos.samm_datos.ter_tercero(CInt(l_str_retorno), m_int_idUsuario), m_int_idUsuario)
                    End If
                End If
            Else
                l_str_crearSucursal = l_str_retorno
            End If
        Else
            l_str_crearSucursal = capadatos.samm_datos.tablas.f_str_actualizar("ter_tercero", f_str_actualizacionCampos(t_dtr, "ter_tercero"), l_dtt.Rows(0)("id"))
        End If
        Return l_str_crearSucursal
    End Function


    ''' <summary>
    ''' Processes a table of third parties together with a table of price lists linked by
    ''' tercero_codigo. Each third party is upserted the same way as in the single-row handler.
    ''' Price lists whose listaPrecio_codigo exists in the catalog are then linked to it. A new
    ''' third party simply gets the links. An existing one first has all its active links
    ''' deactivated and then receives the listed ones again. Returns the text left by the last
    ''' branch creation, insert failure or update among the rows.
    ''' </summary>
    Private Function f_str_crearTercero(ByVal p_dtt_terceros As DataTable, ByVal p_dtt_listas_precio As DataTable) As String

        Dim l_str_retorno As String = "", l_str_crearSucursal As String = ""
        ' Only the third-party table is checked up front. The price-list column is checked
        ' separately for each new third party.
        If Not p_dtt_terceros.Columns.Contains("tercero_codigo") Then
            Return "tercero_codigoRequerido"
        End If
        For Each l_dtr_registro As DataRow In p_dtt_terceros.Rows
            Dim l_dtt_terceros = capadatos.samm_datos.ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_escaparComillas(l_dtr_registro("tercero_codigo")) & "'", "", "id", m_str_eid)
            If l_dtt_terceros.Rows.Count = 0 Then
                l_str_retorno = capadatos.samm_datos.tablas.f_str_insertar("ter_tercero", f_str_nombreCampos(l_dtr_registro.Table), f_str_valoresCampos(l_dtr_registro))
                If l_str_retorno <> "" And IsNumeric(l_str_retorno) Then
                    If l_dtr_registro.Table.Columns.Contains("crearSucursal") Then
                        If l_dtr_registro("crearSucursal") = True Then
                            l_str_crearSucursal = Tercero.f_str_crearSucursalParaCliente(New capadatos.samm_datos.ter_tercero(CInt(l_str_retorno), m_int_idUsuario), m_int_idUsuario)
                        End If
                    End If
                    ' Select filters the second table in memory. Quotes in the code are doubled to
                    ' fit the filter expression syntax.
                    Dim l_dtrDatos = p_dtt_listas_precio.Select("tercero_codigo = '" & f_str_escaparComillas(l_dtr_registro("tercero_codigo")) & "'")
                    ' Any price-list rows at all require listaPrecio_codigo. Returning here stops
                    ' the remaining third parties, and the current one has already been inserted.
                    If p_dtt_listas_precio.Rows.Count > 0 Then

                        If Not p_dtt_listas_precio.Columns.Contains("listaPrecio_codigo") Then
                            Return "listaPrecio_codigoRequerido"
                        End If
                    End If
                    If Not l_dtrDatos.Length = 0 Then
                        For Each l_dtr_registro2 As DataRow In l_dtrDatos
                            ' Codes that match no price list are skipped without a message.
                            Dim l_dtt = capadatos.samm_datos.cat_listaPrecio.f_dttcat_listaPrecios("listaprecio_codigo = '" & f_str_escaparComillas(l_dtr_registro2("listaprecio_codigo")) & "'", "", "", m_str_eid)
                            If l_dtt.Rows.Count > 0 Then
                                Dim l_ter_listaprecio As New capadatos.samm_datos.ter_tercero_listaprecio(m_int_idUsuario)
                                ' The id is assigned through its text form and converted to the
                                ' integer property.
                                l_ter_listaprecio.a_int_id_listaprecio = l_dtt.Rows(0)("id").ToString()
                                l_ter_listaprecio.a_int_id_tercero = CInt(l_str_retorno)
                                l_ter_listaprecio.f_strInsertar(m_str_uid, m_str_eid, Nothing)
                            End If
                        Next
                    End If
                Else
                    l_str_crearSucursal = l_str_retorno
                End If

            Else
                l_str_crearSucursal = capadatos.samm_datos.tablas.f_str_actualizar("ter_tercero", f_str_actualizacionCampos(l_dtr_registro, "ter_tercero"), l_dtt_terceros.Rows(0)("id"))

                Dim l_dtrDatos2 = p_dtt_listas_precio.Select("tercero_codigo = '" & f_str_escaparComillas(l_dtr_registro("tercero_codigo")) & "'")
                ' Every active link of the existing third party is turned off before the new set
                ' is inserted, so the links end up equal to the codes sent. Sending no matching
                ' price-list rows leaves none active.
                Dim l_dtt_ter_listaprecio = capadatos.samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("id_tercero = '" & l_dtt_terceros.Rows(0)("id") & "' and active  = 1", "", "", m_str_eid)
                For Each l_dtr_registro3 As DataRow In l_dtt_ter_listaprecio.Rows
                    Dim l_ter_listaprecio As New capadatos.samm_datos.ter_tercero_listaprecio(l_dtr_registro3("id"), m_int_idUsuario)
                    l_ter_listaprecio.a_bol_active = False
                    l_ter_listaprecio.f_strActivar(Nothing)
                Next
                If Not l_dtrDatos2.Length = 0 Then
                    For Each l_dtr_registro2 As DataRow In l_dtrDatos2
                        Dim l_dtt = capadatos.samm_datos.cat_listaPrecio.f_dttcat_listaPrecios("listaprecio_codigo = '" & f_str_escaparComillas(l_dtr_registro2("listaprecio_codigo")) & "'", "", "", m_str_eid)
                        If l_dtt.Rows.Count > 0 Then
                            Dim l_ter_listaprecio As New capadatos.samm_datos.ter_tercero_listaprecio(m_int_idUsuario)
                            l_ter_listaprecio.a_int_id_listaprecio = l_dtt.Rows(0)("id").ToString()
                            l_ter_listaprecio.a_int_id_tercero = l_dtt_terceros.Rows(0)("id")
                            l_ter_listaprecio.f_strInsertar(m_str_uid, m_str_eid, Nothing)
                        End If
                    Next
                End If
            End If
        Next
        Return l_str_crearSucursal
    End Function

    ''' <summary>
    ''' Upserts a catalog item keyed by codigoInventario. The item lives in the parent table
    ''' cat_catalogo and in the child table cat_catalogo.&lt;type&gt;, which shares the parent's id.
    ''' For a new item the parent is inserted with its own columns, then the child with that id
    ''' prepended. If the child insert fails, the parent is set to active=0 and the child's message
    ''' is returned. With exactly one existing item, a child row is inserted with its id and then
    ''' both parent and child are updated. With several existing items, only the first is updated.
    ''' </summary>
    Private Function f_str_crearCatalogo(ByVal t_dtr As DataRow, ByVal p_str_tipoCatalogo As String) As String
        Dim l_str_retorno As String = ""
        Dim l_str_id As String

        If Not t_dtr.Table.Columns.Contains("codigoInventario") Then
            Return "codigoInventarioRequerido"
        End If
        ' Looks up the item through reflection on the data-layer type cat_catalogo, with an empty
        ' eid.
        Dim l_dtt As DataTable = f_dtt_consultar("cat_catalogo", "codigoInventario='" & f_str_escaparComillas(t_dtr("codigoInventario")) & "'", "id")
        If l_dtt.Rows.Count = 1 Then

            l_dtt = f_dtt_consultar("cat_catalogo", "codigoInventario='" & f_str_escaparComillas(t_dtr("codigoInventario")) & "'", "id")
            For Each l_dtr As DataRow In l_dtt.Rows
                l_str_id = l_dtr("id")
                Dim l_int_id = CInt(l_str_id)
                ' The child column list is id followed by the type table's columns, and the value
                ' list starts with the parent's id. A parent id of 57 gives values beginning with
                ' 57, followed by the uid, eid and user id literals.
                l_str_id = capadatos.samm_datos.tablas.f_str_insertar("cat_catalogo." & p_str_tipoCatalogo, "id," & f_str_nombreCampos(t_dtr.Table, False), l_str_id & "," & f_str_valoresCampos(t_dtr, False))
            Next

        End If
        If l_dtt.Rows.Count = 0 Then
            ' The True flag turns a table name such as cat_catalogo_equipo into cat_catalogo,
            ' cutting at the first underscore found from index 5 on.
            l_str_id = capadatos.samm_datos.tablas.f_str_insertar("cat_catalogo", f_str_nombreCampos(t_dtr.Table, True), f_str_valoresCampos(t_dtr, True))
            If l_str_id <> "" And IsNumeric(l_str_id) Then
                Dim l_int_id = CInt(l_str_id)
                l_str_id = capadatos.samm_datos.tablas.f_str_insertar("cat_catalogo." & p_str_tipoCatalogo, "id," & f_str_nombreCampos(t_dtr.Table, False), l_str_id & "," & f_str_valoresCampos(t_dtr, False))
                If l_str_id <> "" And Not IsNumeric(l_str_id) Then
                    ' After a failed child insert, this leaves the new parent row inactive instead
                    ' of active without its typed row.
                    capadatos.samm_datos.tablas.f_str_actualizar("cat_catalogo", "active=0", l_int_id)
                    l_str_retorno = l_str_id
                End If
            Else
                l_str_retorno = l_str_id
            End If
        Else
            l_str_retorno = capadatos.samm_datos.tablas.f_str_actualizar("cat_catalogo", f_str_actualizacionCampos(t_dtr, "cat_catalogo"), l_dtt.Rows(0)("id"))
            ' Both update replies are appended, so an empty result means both updates succeeded.
            l_str_retorno = l_str_retorno & capadatos.samm_datos.tablas.f_str_actualizar("cat_catalogo." & p_str_tipoCatalogo, f_str_actualizacionCampos(t_dtr, "cat_catalogo." & p_str_tipoCatalogo), l_dtt.Rows(0)("id"))
        End If
        Return l_str_retorno
    End Function
    ''' <summary>
    ''' Creates or updates one catalog item's stock in one warehouse, keyed by the warehouse code in
    ''' bodega and the inventory code in catalogo. When both codes are filled, the costo,
    ''' disponible, enOrdenes, existencia, existenciaMaxima, existenciaMinima, reservado,
    ''' catalogo_bodega and localizacion columns are read directly, so a missing one throws and ends
    ''' the batch. Returns the insert or update reply.
    ''' </summary>
    Private Function f_str_consultarExistencias(ByVal t_dtr As DataRow) As String
        Dim l_str_error As String
        Dim l_str_mensaje As String = ""
        ' This lookup uses the literal eid 01, while the catalog and warehouse lookups below use
        ' the row's eid.
        Dim l_dtt As DataTable = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("gen_bodega_bodega_codigo = '" & f_str_escaparComillas(t_dtr("bodega")) & "' and cat_catalogo_codigoInventario = '" & f_str_escaparComillas(t_dtr("catalogo")) & "'", "", "", "01")
        Dim l_cat_catalogoBodega As capadatos.samm_datos.cat_catalogo_bodega = Nothing
        ' A blank object with id 0 is prepared for the insert path. The update path replaces it.
        l_cat_catalogoBodega = New capadatos.samm_datos.cat_catalogo_bodega(0, m_int_idUsuario)

        If l_dtt.Rows.Count = 0 Then
            ' DBNull.Value.ToString is the empty string, so each pair of tests checks that the
            ' text is not empty. Both codes must be filled for any field to be copied.
            If t_dtr("catalogo").ToString <> DBNull.Value.ToString AndAlso t_dtr("catalogo") <> "" And t_dtr("bodega").ToString <> DBNull.Value.ToString AndAlso t_dtr("bodega") <> "" Then
                Dim l_dtt_catalogo As DataTable = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos("codigoInventario = '" & f_str_escaparComillas(t_dtr("catalogo")) & "'", "", "id", t_dtr("eid"))
                Dim l_bodeg_bod As DataTable = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas("bodega_codigo = '" & f_str_escaparComillas(t_dtr("bodega")) & "'", "", "id", t_dtr("eid"))
                ' A missing catalog is reported before a missing warehouse.
                If l_dtt_catalogo.Rows.Count = 0 Then
                    Return "El catalogo no existe"
                Else
                    If l_bodeg_bod.Rows.Count = 0 Then
                        Return "La bodega no existe"
                    End If
                End If
                If t_dtr("bodega") <> "" AndAlso t_dtr("bodega").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_int_id_bodega = l_bodeg_bod.Rows(0).Item(0)
                End If

                If t_dtr("catalogo") <> "" AndAlso t_dtr("catalogo").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_int_id_catalogo = l_dtt_catalogo.Rows(0).Item(0)
                End If

                If t_dtr("costo").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_costo = t_dtr("costo")
                End If

                If t_dtr("disponible").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_disponible = t_dtr("disponible")
                End If

                If t_dtr("enOrdenes").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_enOrdenes = t_dtr("enOrdenes")
                End If
                If t_dtr("existencia").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_existencia = t_dtr("existencia")
                End If
                If t_dtr("existenciaMaxima").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_existenciaMaxima = t_dtr("existenciaMaxima")
                End If
                If t_dtr("existenciaMinima").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_existenciaMinima = t_dtr("existenciaMinima")
                End If
                If t_dtr("reservado").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_reservado = t_dtr("reservado")
                End If
                If t_dtr("catalogo_bodega").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_str_catalogo_bodega = t_dtr("catalogo_bodega")
                End If

                If t_dtr("localizacion").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_str_localizacion = t_dtr("localizacion")
                End If
            End If

            ' If the codes were blank, the object is inserted with no fields set. The uid comes
            ' from the object itself and the eid from the row, not from the class fields.
            l_str_error = l_cat_catalogoBodega.f_strInsertar(l_cat_catalogoBodega.f_str_getUid, t_dtr("eid"), Nothing)
        Else
            ' The existing row is reloaded by id with user 1. Its fields are overwritten only
            ' where the incoming cells are non-empty.
            l_cat_catalogoBodega = New capadatos.samm_datos.cat_catalogo_bodega(l_dtt.Rows(0)("id"), 1)
            If t_dtr("catalogo").ToString <> DBNull.Value.ToString AndAlso t_dtr("catalogo") <> "" And t_dtr("bodega").ToString <> DBNull.Value.ToString AndAlso t_dtr("bodega") <> "" Then
                Dim l_dtt_catalogo As DataTable = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos("codigoInventario = '" & f_str_escaparComillas(t_dtr("catalogo")) & "'", "", "id", t_dtr("eid"))
                Dim l_bodeg_bod As DataTable = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas("bodega_codigo = '" & f_str_escaparComillas(t_dtr("bodega")) & "'", "", "id", t_dtr("eid"))

                If t_dtr("bodega") <> "" AndAlso t_dtr("bodega").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_int_id_bodega = l_bodeg_bod.Rows(0).Item(0)
                End If

                If t_dtr("catalogo") <> "" AndAlso t_dtr("catalogo").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_int_id_catalogo = l_dtt_catalogo.Rows(0).Item(0)
                End If

                If t_dtr("costo").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_costo = t_dtr("costo")
                End If

                If t_dtr("disponible").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_disponible = t_dtr("disponible")
                End If

                If t_dtr("enOrdenes").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_enOrdenes = t_dtr("enOrdenes")
                End If
                If t_dtr("existencia").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_existencia = t_dtr("existencia")
                End If
                If t_dtr("existenciaMaxima").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_existenciaMaxima = t_dtr("existenciaMaxima")
                End If
                If t_dtr("existenciaMinima").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_existenciaMinima = t_dtr("existenciaMinima")
                End If
                If t_dtr("reservado").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_dbl_reservado = t_dtr("reservado")
                End If
                If t_dtr("catalogo_bodega").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_str_catalogo_bodega = t_dtr("catalogo_bodega")
                End If

                If t_dtr("localizacion").ToString <> DBNull.Value.ToString Then
                    l_cat_catalogoBodega.a_str_localizacion = t_dtr("localizacion")
                End If
            End If

            ' The update reply is returned as it is, so an empty reply reads as OK.
            l_str_error = l_cat_catalogoBodega.f_strActualizar(Nothing)
        End If
        l_str_mensaje = l_str_error
        l_dtt = Nothing
        Return l_str_mensaje
    End Function

    ''' <summary>
    ''' Builds the insert column list. It starts with the fixed uid, eid and id_usuario_modifico,
    ''' then adds each DataTable column, in DataTable order and wrapped in brackets, that appears in
    ''' the target table's schema. For a ter_tercero table with columns tercero_codigo and
    ''' crearSucursal where only tercero_codigo is in the schema, the result is
    ''' uid,eid,id_usuario_modifico,[tercero_codigo]. f_str_valoresCampos walks the same columns
    ''' with the same filter, so the two lists line up position by position.
    ''' </summary>
    Private Overloads Function f_str_nombreCampos(ByVal p_dtt As DataTable, ByVal p_bln_tablaPadre As Boolean) As String
        Dim l_str_retorno As String = "uid,eid,id_usuario_modifico,"
        Dim l_str_tabla As String = ""
        If p_bln_tablaPadre Then
            ' Parent name: the text before the first underscore at or after index 5, so
            ' cat_catalogo_repuesto gives cat_catalogo.
            l_str_tabla = p_dtt.TableName.Substring(0, p_dtt.TableName.IndexOf("_", 5))
        Else
            ' Child or plain name: every o_ becomes o., so cat_catalogo_repuesto gives
            ' cat_catalogo.repuesto, while ter_tercero and equ_equipo stay unchanged.
            l_str_tabla = p_dtt.TableName.Replace("o_", "o.")
        End If
        ' The schema column names are joined with commas and split back into an array, so matching
        ' is exact and case-sensitive.
        Dim l_str_campos() As String = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.columnas.f_dtt_columnas(l_str_tabla), "columna", ",").Split(",")
        For Each l_dtc As DataColumn In p_dtt.Columns
            If Array.IndexOf(l_str_campos, l_dtc.ColumnName) <> -1 Then
                l_str_retorno = l_str_retorno & "[" & l_dtc.ColumnName & "]" & ","
            End If
        Next
        ' Drops the trailing comma. The fixed prefix guarantees there is one.
        l_str_retorno = l_str_retorno.Substring(0, l_str_retorno.Length - 1)
        Return l_str_retorno
    End Function
    ''' <summary>
    ''' The default overload targets the name produced by the o_ replacement.
    ''' </summary>
    Private Overloads Function f_str_nombreCampos(ByVal p_dtt As DataTable) As String
        Return f_str_nombreCampos(p_dtt, False)
    End Function

    ''' <summary>
    ''' Builds the value list that matches f_str_nombreCampos. It starts with the quoted uid and eid
    ''' and the user id, then adds each schema column's cell, formatted by f_str_valorRegistro
    ''' according to the column's declared type. A formatting failure throws out of here and ends
    ''' the whole batch.
    ''' </summary>
    Private Overloads Function f_str_valoresCampos(ByVal t_dtr As DataRow, ByVal p_bln_tablaPadre As Boolean) As String
        Dim l_str_retorno As String = "'" & m_str_uid & "','" & m_str_eid & "'," & m_int_idUsuario & ","
        Dim l_str_tabla As String = ""
        If p_bln_tablaPadre Then
            l_str_tabla = t_dtr.Table.TableName.Substring(0, t_dtr.Table.TableName.IndexOf("_", 5))
        Else
            l_str_tabla = t_dtr.Table.TableName.Replace("o_", "o.")
        End If
        Dim l_dtt_columnas As DataTable = capadatos.samm_datos.columnas.f_dtt_columnas(l_str_tabla)
        Dim l_str_campos() As String = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_columnas, "columna", ",").Split(",")
        For Each l_dtc As DataColumn In t_dtr.Table.Columns
            If Array.IndexOf(l_str_campos, l_dtc.ColumnName) <> -1 Then
                ' The schema row supplies tipo, tamano and the column name used in error messages.
                ' Select finds it because the name was already matched in the list.
                Dim l_dtr_defColumna As DataRow = l_dtt_columnas.Select("columna='" & l_dtc.ColumnName & "'")(0)
                l_str_retorno = l_str_retorno & f_str_valorRegistro(l_dtr_defColumna, t_dtr(l_dtc.ColumnName)) & ","
            End If
        Next
        l_str_retorno = l_str_retorno.Substring(0, l_str_retorno.Length - 1)
        Return l_str_retorno
    End Function
    Private Overloads Function f_str_valoresCampos(ByVal t_dtr As DataRow) As String
        Return f_str_valoresCampos(t_dtr, False)
    End Function


    ''' <summary>
    ''' Builds the assignment list for an update as [col]=value pairs. It uses the table name given
    ''' by the caller rather than one derived from the DataTable name, so the child catalog tables
    ''' can be updated by their dotted names. Unlike the insert lists, it adds no uid, eid or user
    ''' columns.
    ''' </summary>
    Private Function f_str_actualizacionCampos(ByVal t_dtr As DataRow, ByVal p_str_tabla As String) As String
        Dim l_str_retorno As String = ""

        Dim l_dtt_columnas As DataTable = capadatos.samm_datos.columnas.f_dtt_columnas(p_str_tabla)
        Dim l_str_campos() As String = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_columnas, "columna", ",").Split(",")
        For Each l_dtc As DataColumn In t_dtr.Table.Columns
            If Array.IndexOf(l_str_campos, l_dtc.ColumnName) <> -1 Then
                Dim l_dtr_defColumna As DataRow = l_dtt_columnas.Select("columna='" & l_dtc.ColumnName & "'")(0)
                l_str_retorno = l_str_retorno & "[" & l_dtc.ColumnName & "]" & "=" & f_str_valorRegistro(l_dtr_defColumna, t_dtr(l_dtc.ColumnName)) & ","
            End If
        Next
        If l_str_retorno = "" Then
            ' With no matching columns, the self-assignment eid=eid keeps the list non-empty while
            ' changing nothing.
            l_str_retorno = "eid=eid"
        Else
            l_str_retorno = l_str_retorno.Substring(0, l_str_retorno.Length - 1)
        End If

        Return l_str_retorno
    End Function

    ''' <summary>
    ''' Turns a cell into text for a filter. Nothing and DBNull become empty, and each single quote
    ''' is doubled, so a'b becomes a''b inside the quoted literal.
    ''' </summary>
    Private Function f_str_escaparComillas(ByVal p_obj_valor As Object) As String
        If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) Then
            Return ""
        End If
        Return CStr(p_obj_valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Formats one cell as a SQL literal according to the schema tipo, and throws with a
    ''' descriptive message when the value does not fit. Text types are quoted after a length check.
    ''' smalldatetime uses convert with style 112. int columns named id_ are resolved from a code to
    ''' an id, and other int columns must be numeric. float and money are passed through with commas
    ''' turned into dots, bit maps to 0 or 1, and any other type throws.
    ''' </summary>
    Private Function f_str_valorRegistro(ByVal p_dtr_defColumna As DataRow, ByVal p_str_valor As String) As String
        Dim l_int_llave As Integer
        Dim l_str_retorno As String = ""
        If p_dtr_defColumna("tipo").ToString.IndexOf("char") <> -1 Then
            ' tamano is the maximum length. With tamano 10, a 12-character value throws
            ' campo<column>ExcedeLongitud.
            If p_dtr_defColumna("tamano") >= p_str_valor.Length Then
                l_str_retorno = "'" & f_str_escaparComillas(p_str_valor) & "'"
            Else
                Throw New Exception("campo" & p_dtr_defColumna("columna") & "ExcedeLongitud")
            End If
        ElseIf p_dtr_defColumna("tipo") = "smalldatetime" Then
            ' Style 112 reads the text as yyyymmdd, so dates must arrive in that form.
            l_str_retorno = "convert(smalldatetime,'" & f_str_escaparComillas(p_str_valor) & "',112)"
        ElseIf p_dtr_defColumna("tipo") = "int" Then
            ' id_ columns carry a code, not an id. The referenced table name comes from
            ' Aplicacion.f_str_nombreTabla applied to the rest of the column name.
            If Left(CStr(p_dtr_defColumna("columna")), 3) = "id_" Then
                Dim l_str_nombreTabla As String = samm_logica.Aplicacion.f_str_nombreTabla(p_dtr_defColumna("columna").ToString.Substring(3))

                ' References to doc_estadotipodocumento are not searched. The key stays 0, and 0
                ' is written.
                If l_str_nombreTabla.ToLower <> "doc_estadotipodocumento" Then
                    Dim l_str_campoBusq As String = ""
                    If l_str_nombreTabla.Contains(".") Then
                        ' For a dotted name such as cat_catalogo.equipo, the first four characters
                        ' are dropped and dots become underscores. A prefix and suffix are then
                        ' added depending on whether the name contains catalogo or documento,
                        ' giving cat_catalogo_equipo_catalogo_codigo.
                        l_str_campoBusq = l_str_nombreTabla.Substring(4, l_str_nombreTabla.Length - 4)
                        If l_str_campoBusq.Contains("catalogo") Then
                            l_str_campoBusq = "cat_" & l_str_campoBusq.Replace(".", "_") & "_catalogo_codigo"
                        ElseIf l_str_campoBusq.Contains("documento") Then
                            l_str_campoBusq = "doc_" & l_str_campoBusq.Replace(".", "_") & "_documento_codigo"
                        End If
                    Else
                        ' A plain name drops its four-character prefix and adds _codigo, so
                        ' ter_tercero searches on tercero_codigo.
                        l_str_campoBusq = l_str_nombreTabla.Substring(4, l_str_nombreTabla.Length - 4) & "_codigo"
                    End If
                    l_int_llave = f_int_buscarValor(l_str_campoBusq, p_str_valor, l_str_nombreTabla)
                    ' Fallback for plain names: when no unique match was found (-1 or -2), the
                    ' table name is recomputed from only the part before the first underscore
                    ' after id_, and the search is repeated.
                    If l_int_llave < 0 And Not l_str_nombreTabla.Contains(".") Then
                        l_str_nombreTabla = samm_logica.Aplicacion.f_str_nombreTabla(p_dtr_defColumna("columna").ToString.Substring(3).Split("_")(0))
                        l_int_llave = f_int_buscarValor(l_str_nombreTabla.Substring(4, l_str_nombreTabla.Length - 4) & "_codigo", p_str_valor, l_str_nombreTabla)
                    End If
                End If
                ' Sentinels from f_int_buscarValor are -1 for none found and -2 for more than one.
                ' Each becomes its own exception message.
                If l_int_llave >= 0 Then
                    l_str_retorno = CStr(l_int_llave)
                ElseIf l_int_llave = -2 Then
                    Throw New Exception("Esta repetida la llave foránea. " & p_dtr_defColumna("columna"))
                ElseIf l_int_llave = -1 Then
                    Throw New Exception("No se encontró la llave foránea. " & p_dtr_defColumna("columna"))
                Else
                    Throw New Exception("La búsqueda del id produjo un valor no válido: " & CStr(l_int_llave))
                End If

            Else
                If IsNumeric(p_str_valor) Then
                    ' CInt uses banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
                    l_str_retorno = CInt(p_str_valor)
                Else
                    Throw New Exception("El campo esperado debería ser tipo entero. Columna: " & p_dtr_defColumna("columna") & ". Valor ingresado: " & p_str_valor)
                End If
            End If
        ElseIf p_dtr_defColumna("tipo") = "float" Or p_dtr_defColumna("tipo") = "money" Then
            If IsNumeric(p_str_valor) Then
                l_str_retorno = p_str_valor
                ' Only commas are swapped for dots, so 12,5 becomes 12.5. The text is otherwise
                ' written unquoted.
                l_str_retorno = l_str_retorno.Replace(",", ".")
            Else
                Throw New Exception("El campo esperado debería ser tipo flotante. Columna: " & p_dtr_defColumna("columna") & ". Valor ingresado: " & p_str_valor)
            End If
        ElseIf p_dtr_defColumna("tipo") = "bit" Then
            ' Blank, 0 and false in any case give 0. Every other text, including no, gives 1.
            If p_str_valor = "" Then
                l_str_retorno = "0"
            ElseIf p_str_valor = "0" Or p_str_valor.ToLower = "false" Then
                l_str_retorno = "0"
            Else
                l_str_retorno = "1"
            End If
        Else
            Throw New Exception("Tipo de dato no incluido en la herramienta de importación. Columna: " & p_dtr_defColumna("columna") & "(" & p_dtr_defColumna("tipo") & ")")
        End If
        Return l_str_retorno
    End Function
    ''' <summary>
    ''' Finds the single id whose search field equals the value. It reflects on the data-layer type
    ''' named after the table, with dots changed to underscores, and calls that type's shared method
    ''' named f_dtt plus the plural form. The arguments are the filter, an empty second argument, id
    ''' and the class eid. Returns the id for exactly one row, -2 for several, and -1 when no row or
    ''' no type is found. A missing method or a failing query surfaces as an exception prefixed
    ''' f_int_buscarValor:.
    ''' </summary>
    Function f_int_buscarValor(ByVal p_str_campoBusqueda As String, ByVal p_str_valorCampoBusqueda As String, ByVal p_str_tabla As String) As Integer
        Dim l_int_retorno As Integer = -1
        Dim l_obj_tabla = Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim l_met_f_dtt As MethodInfo

        Dim l_dtt_resultado As DataTable = Nothing
        If Not l_obj_tabla Is Nothing Then
            l_met_f_dtt = l_obj_tabla.GetMethod("f_dtt" & Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            Dim l_objParametros() As String = {p_str_campoBusqueda & "='" & f_str_escaparComillas(p_str_valorCampoBusqueda) & "'", "", "id", m_str_eid}
            Try
                l_dtt_resultado = l_met_f_dtt.Invoke(Nothing, l_objParametros)
                If Not l_dtt_resultado Is Nothing Then
                    If l_dtt_resultado.Rows.Count = 1 Then
                        l_int_retorno = CInt(l_dtt_resultado.Rows(0)("id"))
                    ElseIf l_dtt_resultado.Rows.Count > 1 Then
                        l_int_retorno = -2
                    End If
                End If

            Catch ex As Exception
                Throw New Exception("f_int_buscarValor:" & ex.Message)
            End Try
        End If

        Return l_int_retorno
    End Function

    ''' <summary>
    ''' Same reflective lookup as f_int_buscarValor, but with a caller-chosen filter and columns and
    ''' an empty eid, and it returns the whole table. The result is Nothing when no type matches the
    ''' name.
    ''' </summary>
    Public Function f_dtt_consultar(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campos As String) As DataTable
        Dim l_obj_tabla = Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_pruebaCheckList_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim l_met_f_dtt As MethodInfo
        Dim l_dtt_resultado As DataTable = Nothing

        If Not l_obj_tabla Is Nothing Then
            l_met_f_dtt = l_obj_tabla.GetMethod("f_dtt" & Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            ' The arguments follow the order filter, second argument, columns, eid used by the
            ' direct query calls elsewhere in the class.
            Dim l_objParametros() As String = {p_str_filtro, "", p_str_campos, ""}

            l_dtt_resultado = l_met_f_dtt.Invoke(Nothing, l_objParametros)
        End If

        Return l_dtt_resultado
    End Function

    ''' <summary>
    ''' Upserts a branch by sucursal_codigo. The sucursal, Telefono and direccion columns are read
    ''' without an existence check, so all must be present, and all four values must be non-empty. A
    ''' successful insert returns a numeric reply, which the batch shows in place of OK.
    ''' </summary>
    Private Function f_str_crearSucursal(ByVal t_dtr As DataRow) As String
        Dim l_str_retorno As String
        Dim l_dtt As DataTable
        Dim l_str_resultado As String = ""

        If Not t_dtr.Table.Columns.Contains("sucursal_codigo") Then
            Return "sucursal_codigoRequerido"
        End If


        If t_dtr("sucursal") = "" Then
            Return "sucursal vacia"
        End If
        If t_dtr("sucursal_codigo") = "" Then
            Return "codigo de sucursal vacio"
        End If
        If t_dtr("Telefono") = "" Then
            Return "Telefono vacio"
        End If
        If t_dtr("direccion") = "" Then
            Return "direccion vacia"
        End If


        ' Buscar si ya existe la sucursal por el codigo:
        l_dtt = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("sucursal_codigo='" & f_str_escaparComillas(t_dtr("sucursal_codigo")) & "'", "", "id", m_str_eid)
        If l_dtt.Rows.Count = 0 Then
            'si no existe la sucursal se inserta
            l_str_retorno = capadatos.samm_datos.tablas.f_str_insertar("ter_sucursal", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
            ' Both branches keep the reply unchanged, whether it is numeric or not.
            If l_str_retorno <> "" And IsNumeric(l_str_retorno) Then
                l_str_resultado = l_str_retorno
            Else
                l_str_resultado = l_str_retorno
            End If
        Else
            ' An existing branch is updated with every schema column present in the row, including
            ' sucursal_codigo itself.
            l_str_resultado = capadatos.samm_datos.tablas.f_str_actualizar("ter_sucursal", f_str_actualizacionCampos(t_dtr, "ter_sucursal"), l_dtt.Rows(0)("id"))
        End If
        Return l_str_resultado

    End Function
    ''' <summary>
    ''' Upserts a contact by contacto_codigo using the same pattern as the branch handler, but with
    ''' no other required values. A successful insert's numeric reply is reported in place of OK.
    ''' </summary>
    Private Function f_str_crearContacto(ByVal t_dtr As DataRow) As String
        Dim l_str_retorno As String
        Dim l_dtt As DataTable
        Dim l_str_resultado As String = ""

        If Not t_dtr.Table.Columns.Contains("contacto_codigo") Then
            Return "contacto_codigoRequerido"
        End If
        ' Buscar si ya existe el contacto por el codigo:
        l_dtt = capadatos.samm_datos.ter_contacto.f_dttter_contactos("contacto_codigo='" & f_str_escaparComillas(t_dtr("contacto_codigo")) & "'", "", "id", m_str_eid)
        If l_dtt.Rows.Count = 0 Then
            'si no existe el contacto se inserta
            l_str_retorno = capadatos.samm_datos.tablas.f_str_insertar("ter_contacto", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
            If l_str_retorno <> "" And IsNumeric(l_str_retorno) Then
                l_str_resultado = l_str_retorno
            Else
                l_str_resultado = l_str_retorno
            End If
        Else
            l_str_resultado = capadatos.samm_datos.tablas.f_str_actualizar("ter_contacto", f_str_actualizacionCampos(t_dtr, "ter_contacto"), l_dtt.Rows(0)("id"))
        End If
        Return l_str_resultado

    End Function
    ''' <summary>
    ''' Upserts equipment by equipo_serial. New equipment requires the id_catalogo.equipo,
    ''' id_tercero and id_sucursal columns and is inserted through the generic helpers. It is then
    ''' reloaded so that a CreacionEquipo traceability movement can be registered from its stored
    ''' hour meter, branch, third party and state, and the reply of that registration is returned.
    ''' Existing equipment may first get a movement to a branch when generaMovimiento is true, and
    ''' is then updated from the row.
    ''' </summary>
    Private Function f_str_crearEquipos(ByVal t_dtr As DataRow) As String
        Dim l_str_retorno As String
        Dim l_dtt As DataTable
        Dim l_str_resultado As String = ""

        If Not t_dtr.Table.Columns.Contains("equipo_serial") Then
            Return "equipo_serialRequerido"
        End If
        ' Buscar si ya existe el equipo por el serial:
        l_dtt = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("equipo_serial='" & f_str_escaparComillas(t_dtr("equipo_serial")) & "'", "", "id", m_str_eid)
        If l_dtt.Rows.Count = 0 Then
            'si no existe el equipo se inserta
            If t_dtr.Table.Columns.Contains("id_catalogo.equipo") And t_dtr.Table.Columns.Contains("id_tercero") And t_dtr.Table.Columns.Contains("id_sucursal") Then
                l_str_retorno = capadatos.samm_datos.tablas.f_str_insertar("equ_equipo", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
                If l_str_retorno <> "" And IsNumeric(l_str_retorno) Then
                    l_str_resultado = l_str_retorno
                    ' Reloading after the insert picks up the stored values, including the
                    ' converted foreign keys, for the movement record.
                    Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(l_str_retorno, m_int_idUsuario)
                    Dim l_trz_movimiento As New capadatos.samm_datos.equ_trazabilidad(m_int_idUsuario)
                    With l_trz_movimiento
                        If l_equ_equipo.a_dat_ultimaLectura_fh <= #1/1/1900# Then
                            .a_dat_fecha_ff = l_equ_equipo.a_dat_ultimaLectura_fh
                        Else
                            .a_dat_fecha_ff = Now
                        End If
                        .a_int_id_tipoTrazabilidad = enu_tipoTraza.CreacionEquipo
                        .a_dbl_horometro = l_equ_equipo.a_dbl_horometroActual
                        .a_int_id_equipo = l_equ_equipo.a_int_id
                        .a_int_id_sucursal = l_equ_equipo.a_int_id_sucursal
                        .a_int_id_tercero = l_equ_equipo.a_int_id_tercero
                        .a_int_id_estadoEquipo = l_equ_equipo.a_int_id_estadoEquipo
                        .a_str_trazabilidad = "creacionEquipo"
                    End With
                    l_str_resultado = Equipo.f_str_regMovimiento(l_trz_movimiento, l_equ_equipo, m_str_uid, m_str_eid)
                Else
                    l_str_resultado = l_str_retorno
                End If
            Else
                Return "datosIncompletos"
            End If
        Else
            ' The movement is written before the field update, and any datosIncompletos return
            ' below skips the update entirely.
            If t_dtr.Table.Columns.Contains("generaMovimiento") Then
                If t_dtr("generaMovimiento") Then
                    Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(l_dtt.Rows(0)("id"), m_int_idUsuario)
                    If t_dtr.Table.Columns.Contains("id_tercero") And t_dtr.Table.Columns.Contains("id_sucursal") Then

                        Dim l_cat_catalogo_equipo As New capadatos.samm_datos.cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, m_int_idUsuario)
                        ' Here id_tercero and id_sucursal hold codes, and the first matching row
                        ' of each lookup supplies the ids.
                        Dim l_dtt_tercero = capadatos.samm_datos.ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_escaparComillas(t_dtr("id_tercero")) & "'", "", "id", m_str_eid)
                        Dim l_dtt_sucursal = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("sucursal_codigo='" & f_str_escaparComillas(t_dtr("id_sucursal")) & "'", "", "id", m_str_eid)
                        ' Equipment whose catalog handles an hour meter needs horometroActual and
                        ' ultimaLectura_fh for the movement. Other equipment moves with the
                        ' current time and a zero reading.
                        If l_cat_catalogo_equipo.a_bol_manejaHorometro Then
                            If t_dtr.Table.Columns.Contains("horometroActual") And t_dtr.Table.Columns.Contains("ultimaLectura_fh") Then
                                Equipo.f_str_registrarMovimientoHaciaSucursal(l_equ_equipo, l_dtt_tercero.Rows(0)("id"), l_dtt_sucursal.Rows(0)("id"), 0, t_dtr("ultimaLectura_fh"), "", m_int_idUsuario, t_dtr("horometroActual"), 0, 0)
                            Else
                                Return "datosIncompletos"
                            End If
                        Else
                            Equipo.f_str_registrarMovimientoHaciaSucursal(l_equ_equipo, l_dtt_tercero.Rows(0)("id"), l_dtt_sucursal.Rows(0)("id"), 0, Now, "", m_int_idUsuario, 0, 0, 0)
                        End If
                    Else
                        Return "datosIncompletos"
                    End If
                End If
            End If
            ' Runs whether or not a movement was registered. The movement's own reply is not part
            ' of the result.
            l_str_resultado = capadatos.samm_datos.tablas.f_str_actualizar("equ_equipo", f_str_actualizacionCampos(t_dtr, "equ_equipo"), l_dtt.Rows(0)("id"))

        End If
        Return l_str_resultado

    End Function

    ''' <summary>
    ''' Only the member names matter, because their ToString values are compared with the incoming
    ''' table names. Renaming a member changes the XML element name the service accepts.
    ''' </summary>
    Private Enum m_enu_tabla
        ter_tercero
        cat_catalogo_repuesto
        cat_catalogo_equipo
        cat_catalogo_otro
        cat_catalogo_actividad
        cat_catalogo_bodega
        cat_catalogo_producto
        ter_contacto
        equ_equipo
        ter_sucursal
        equ_alquiler
        equ_trazabilidad
    End Enum

End Class
