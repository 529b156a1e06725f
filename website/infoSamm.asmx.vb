' Receives an XML data set through either web method, converts it to a DataSet that must hold
' exactly one table, and upserts every row of that table into the store chosen by the table's
' name: third parties, catalogue items, stock per warehouse, contacts, equipment, branches or
' rentals. f_str_agregarInformacion logs the raw XML, hands each row to one row routine and joins
' the per-row answers with line breaks. Most row routines look a row up by its business code. They
' then either insert it through f_str_nombreCampos and f_str_valoresCampos or update it through
' f_str_actualizacionCampos. These builders match row columns against the target table's column
' metadata and convert each value with f_str_valorRegistro, which turns codes in id_ columns into
' ids through the reflection lookup f_int_buscarValor. The fields m_str_uid, m_str_eid and
' m_int_idUsuario feed every insert, update and lookup of a request.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Data
Imports capadatos

<System.Web.Services.WebService(Name:="infoSamm", Namespace:="http://servicios.example/intgr")>
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class infoSamm
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Accepted table names: the dispatcher compares the incoming table's name with each member's
    ''' name as text, so renaming a member changes which XML table names are recognised. An
    ''' unmatched name yields TablaDesconocida for every row.
    ''' </summary>
    Private Enum m_enu_tabla
        ter_tercero
        cat_catalogo_repuesto
        cat_catalogo_equipo
        cat_catalogo_otro
        cat_catalogo_actividad
        cat_catalogo_bodega
        ter_contacto
        equ_equipo
        ter_sucursal
        equ_alquiler
    End Enum
    ''' <summary>
    ''' License value stamped as uid on every insert built by f_str_valoresCampos and passed to the
    ''' data-layer insert and state-change calls; it is evaluated when the service instance is
    ''' created.
    ''' </summary>
    Private m_str_uid As String = samm_web.web.f_str_licencia(True)
    ''' <summary>
    ''' Fixed eid used to scope most lookups and written as eid on generic inserts;
    ''' f_str_consultarExistencias instead reads eid from each row, and f_dtt_consultar passes an
    ''' empty one.
    ''' </summary>
    Private m_str_eid As String = "01"
    ''' <summary>
    ''' User id recorded as id_usuario_modifico on generic inserts and passed to logging and entity
    ''' constructors; nothing in the class assigns it, so it stays 0.
    ''' </summary>
    Private m_int_idUsuario As Integer = 0
    ''' <summary>
    ''' Entry point taking the data set as serialised XML text; the answer is the joined per-row
    ''' result string from f_str_agregarInformacion.
    ''' </summary>
    <WebMethod()>
    Public Function agregarInformacion(ByVal p_str_dsInfoSamm As String) As String
        Return f_str_agregarInformacion(p_str_dsInfoSamm)
    End Function

    ''' <summary>
    ''' Same import as agregarInformacion for callers that send an XML element; OuterXml
    ''' re-serialises the element including its own tag, so the converter sees the whole document.
    ''' </summary>
    <WebMethod()>
    Public Function info(ByVal p_xml_dsInfoSamm As System.Xml.XmlElement) As String
        Return f_str_agregarInformacion(p_xml_dsInfoSamm.OuterXml)
    End Function

    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal: concatenating with an empty string turns
    ''' Nothing into "", and each quote is doubled, so O'Neil becomes O''Neil. Every filter built
    ''' from input in this class passes its codes through here.
    ''' </summary>
    Private Function f_str_textoSql(ByVal p_obj_valor As Object) As String
        Return CStr("" & p_obj_valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Imports one data set and returns one line per row. Each row routine answers
    ''' "respuesta|payload". The loop keeps an answer whole only when it contains "ok"; otherwise it
    ''' keeps just the text after the first |. So "warning|tercero_codigoRequerido" contributes
    ''' "tercero_codigoRequerido", and a success answer contributes only its id. If a later row
    ''' raises, the whole call goes to the Catch, and the answers of earlier rows are not returned.
    ''' </summary>
    Private Function f_str_agregarInformacion(ByVal xml As String) As String
        Dim mTabla As DataTable
        Dim mRetorno As String
        Dim mMensaje As String = ""
        Dim mResultado As String = ""
        Dim mds As DataSet
        Try
            ' Every incoming payload is appended, before any parsing, to a daily file named
            ' logXML- plus the year, two-digit month and two-digit day, so malformed input is
            ' still recorded.
            samm_logica.Log.s_escribirLog(xml, "", Server.MapPath("../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, m_int_idUsuario)
            mds = samm_logica.Miscelanea.ConvertXMLToDataSet(xml)
            ' Exactly one table is required; zero or several tables produce a single
            ' NumTablasIncorrecto warning and no row is processed.
            If (mds.Tables.Count <> 1) Then
                mMensaje = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|NumTablasIncorrecto"
            Else
                mTabla = mds.Tables(0)
                For Each drRegistro As DataRow In mTabla.Rows
                    mResultado = ""
                    ' Dispatch by table name. The catalogue tables for equipment, spare parts,
                    ' other items and activities share f_str_crearCatalogo and differ only in the
                    ' child suffix passed. cat_catalogo_bodega goes to the stock routine instead.
                    If (mTabla.TableName = m_enu_tabla.ter_tercero.ToString) Then
                        mResultado = f_str_crearTercero(drRegistro)
                    ElseIf (mTabla.TableName = m_enu_tabla.cat_catalogo_equipo.ToString) Then
                        mResultado = f_str_crearCatalogo(drRegistro, "equipo")
                    ElseIf (mTabla.TableName = m_enu_tabla.cat_catalogo_repuesto.ToString) Then
                        mResultado = f_str_crearCatalogo(drRegistro, "repuesto")
                    ElseIf (mTabla.TableName = m_enu_tabla.cat_catalogo_otro.ToString) Then
                        mResultado = f_str_crearCatalogo(drRegistro, "otro")
                    ElseIf (mTabla.TableName = m_enu_tabla.cat_catalogo_actividad.ToString) Then
                        mResultado = f_str_crearCatalogo(drRegistro, "actividad")
                    ElseIf (mTabla.TableName = m_enu_tabla.cat_catalogo_bodega.ToString) Then
                        mResultado = f_str_consultarExistencias(drRegistro)
                    ElseIf (mTabla.TableName = m_enu_tabla.ter_contacto.ToString) Then
                        mResultado = f_str_crearContacto(drRegistro)
                    ElseIf (mTabla.TableName = m_enu_tabla.equ_equipo.ToString) Then
                        mResultado = f_str_crearEquipos(drRegistro)
                    ElseIf (mTabla.TableName = m_enu_tabla.ter_sucursal.ToString) Then
                        mResultado = f_str_crearSucursal(drRegistro)
                    ElseIf (mTabla.TableName = m_enu_tabla.equ_alquiler.ToString) Then
                        mResultado = f_str_crearAlquiler(drRegistro)
                    Else
                        mResultado = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|TablaDesconocida"
                    End If
                    ' Answers from f_str_consultarExistencias come straight from the data layer
                    ' without a respuesta prefix. An answer that neither contains "ok" nor has a |
                    ' has no second field here, and the resulting index error is handled by the
                    ' Catch.
                    If (mResultado.Contains("ok")) Then
                        mMensaje &= vbCrLf & mResultado
                    Else
                        mMensaje &= vbCrLf & mResultado.Split("|")(1)
                    End If
                Next
            End If
            ' Processed rows leave the message starting with a line break, and Substring(1, …)
            ' removes only its first character, the carriage return. A message without a leading
            ' break comes from the table-count check or an empty table, and it is also written to
            ' the daily error log.
            If (mMensaje.StartsWith(vbCrLf)) Then
                mRetorno = mMensaje.Substring(1, mMensaje.Length - 1)
            Else
                samm_logica.Log.s_escribirLog(mMensaje, "", Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, m_int_idUsuario)
                mRetorno = mMensaje
            End If
        Catch ex As Exception
            samm_logica.Log.s_escribirLog(ex.Message, "", Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, m_int_idUsuario)
            ' Any exception becomes one estructuraNoValida warning carrying the exception text.
            ' This includes the conversion errors f_str_valorRegistro throws for over-long text,
            ' unknown or repeated foreign keys and unsupported types.
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|estructuraNoValida: " & ex.Message
        End Try
        Return mRetorno
    End Function
    ''' <summary>
    ''' Inserts one rental record, copying each optional column when present. Codes in id_sucursal,
    ''' id_tercero and id_subtipoDocumento are resolved to ids and left unset when nothing matches;
    ''' id_documento must name an existing parent document. After a successful insert, the parent
    ''' document moves to the state the document flow allows into the ALQ subtype. The answer is
    ''' success with the new id when the rental object holds an id; otherwise it is a warning
    ''' carrying the collected message.
    ''' </summary>
    Private Function f_str_crearAlquiler(ByVal t_dtr As DataRow) As String
        Dim mRetorno As String
        Dim mMensaje As String = ""
        Dim mResultado As String = ""
        Dim mEquipoOperador As capadatos.samm_datos.equ_alquiler = New capadatos.samm_datos.equ_alquiler(m_int_idUsuario)
        Dim mid_documento As Integer
        With mEquipoOperador
            If t_dtr.Table.Columns.Contains("alquiler") Then
                ' Empty text is stored as "" rather than the cell value; the same pattern is
                ' applied to the date, flag and observation columns below.
                .a_str_alquiler = IIf(t_dtr("alquiler").ToString <> "", t_dtr("alquiler"), "")
            End If
            If t_dtr.Table.Columns.Contains("alquiler_codigo") Then
                .a_str_alquiler_codigo = IIf(t_dtr("alquiler_codigo").ToString <> "", t_dtr("alquiler_codigo"), "")
            End If
            If t_dtr.Table.Columns.Contains("fechaCompromiso_ff") Then
                .a_dat_fechaCompromiso_ff = IIf(t_dtr("fechaCompromiso_ff").ToString <> "", t_dtr("fechaCompromiso_ff"), "")
            End If
            If t_dtr.Table.Columns.Contains("id_sucursal") Then
                ' The rental stores internal ids, so the branch code sent in id_sucursal is
                ' matched against sucursal_codigo; with no match the id is simply not set and the
                ' insert still proceeds.
                Dim mdttSucursal As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("sucursal_codigo='" & f_str_textoSql(t_dtr("id_sucursal")) & "'", "", "id", m_str_eid)
                If mdttSucursal.Rows.Count > 0 Then
                    .a_int_id_sucursal = mdttSucursal.Rows(0)("id")
                End If
            End If
            If t_dtr.Table.Columns.Contains("id_tercero") Then
                ' The third-party code in id_tercero is resolved the same way, by tercero_codigo.
                Dim mdttTercero As DataTable = capadatos.samm_datos.ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_textoSql(t_dtr("id_tercero")) & "'", "", "id", m_str_eid)
                If mdttTercero.Rows.Count > 0 Then
                    .a_int_id_tercero = mdttTercero.Rows(0)("id")
                End If
            End If
            If t_dtr.Table.Columns.Contains("id_subtipoDocumento") Then
                ' id_subtipoDocumento carries a document prefix, matched against the subtype's
                ' prefijo column.
                Dim mdttSucursal As DataTable = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("prefijo='" & f_str_textoSql(t_dtr("id_subtipoDocumento")) & "'", "", "id", m_str_eid)
                If mdttSucursal.Rows.Count > 0 Then
                    .a_int_id_subtipoDocumento = mdttSucursal.Rows(0)("id")
                End If
            End If
            If t_dtr.Table.Columns.Contains("fechaFin_ff") Then
                .a_dat_fechaFin_ff = IIf(t_dtr("fechaFin_ff").ToString <> "", t_dtr("fechaFin_ff"), "")
            End If
            If t_dtr.Table.Columns.Contains("mesVencido") Then
                .a_bol_mesVencido = IIf(t_dtr("mesVencido").ToString <> "", t_dtr("mesVencido"), "")
            End If
            If t_dtr.Table.Columns.Contains("observaciones") Then
                .a_str_observaciones = IIf(t_dtr("observaciones").ToString <> "", t_dtr("observaciones"), "")
            End If
            If t_dtr.Table.Columns.Contains("id_documento") Then
                ' id_documento has the form PREFIX-NUMBER: for "ABC-15" the filter becomes
                ' prefijo='ABC' AND documento_numero=15. Some values stop the row with
                ' alquiler_NoDocumentoPadre before anything is inserted: one without a dash, one
                ' with a non-numeric part after the first dash, or one naming no existing
                ' document.
                If t_dtr("id_documento").ToString.Contains("-") AndAlso IsNumeric(t_dtr("id_documento").ToString.Split("-")(1)) Then
                    Dim mdtt_documento = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("prefijo='" & f_str_textoSql(t_dtr("id_documento").ToString.Split("-")(0)) & "' AND documento_numero=" & t_dtr("id_documento").ToString.Split("-")(1), "", "id", m_str_eid)
                    If mdtt_documento.Rows.Count > 0 Then
                        mid_documento = mdtt_documento.Rows(0)("id")
                    Else
                        mResultado = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|alquiler_NoDocumentoPadre"
                        Return mResultado
                    End If
                Else
                    mResultado = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|alquiler_NoDocumentoPadre"
                    Return mResultado
                End If
            End If
            ' When the column is absent, the parent id stays 0; the insert still runs and the
            ' state change below is skipped.
            .a_int_id_documento = mid_documento
            ' An empty result from the insert is treated as success; any other text is kept as the
            ' failure message.
            mResultado = .f_strInsertar(m_str_uid, m_str_eid, Nothing)
        End With
        If mResultado = "" Then
            If mid_documento > 0 Then
                Dim mdoc_documento = New capadatos.samm_datos.doc_documento(mid_documento, m_int_idUsuario)
                Dim dttsubDoc As DataTable
                ' The state change targets the subtype with prefix ALQ, so Rows(0) requires such a
                ' subtype to exist. The flow table is searched for a transition from the parent's
                ' current subtype and state into it, and the resulting state is applied only when
                ' one exists.
                dttsubDoc = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("prefijo='ALQ'", "", "id", m_str_eid)
                Dim mdttCambio As DataTable = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & mdoc_documento.a_int_id_subtipoDocumento & " AND id_estadoTipoDocumento_origen=" & mdoc_documento.a_int_id_estadoTipoDocumento & " AND id_subtipoDocumento_destino=" & dttsubDoc.Rows(0)("id"), "", "id_estadoTipoDocumento_resultado", m_str_eid)
                If mdttCambio.Rows.Count > 0 Then mMensaje = New samm_logica.Documento().f_str_cambiarEstadoDocumento(mdoc_documento, mdttCambio.Rows(0)("id_estadoTipoDocumento_resultado"), m_str_eid, m_str_uid, m_int_idUsuario, m_str_eid, m_str_eid, False, "", Date.MinValue, True, Nothing, Nothing, Nothing, True, "", True)
            End If
        Else
            mMensaje = mResultado
        End If

        ' The outcome is decided by the id on the rental object, not by mMensaje, so a
        ' state-change message is dropped whenever the insert produced an id.
        If mEquipoOperador.a_int_id > 0 Then
            mMensaje = CType(samcore.respuesta.success, samcore.respuesta).ToString & "|" & mEquipoOperador.a_int_id
        Else
            mMensaje = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|" & mMensaje
        End If
        mRetorno = mMensaje
        Return mRetorno
    End Function
    ''' <summary>
    ''' Upserts a third party keyed by tercero_codigo: a new code is inserted with every row column
    ''' the ter_tercero metadata knows, and an existing one is updated in place. A new record also
    ''' gets a branch when crearSucursal is true. When no message was produced, the active price
    ''' list whose code is in id_listaprecio is assigned. The answer depends only on whether an id
    ''' was obtained.
    ''' </summary>
    Private Function f_str_crearTercero(ByVal t_dtr As DataRow) As String
        Dim mRetorno As String
        Dim mMensaje As String = ""
        Dim mId As String
        Dim mdtt As DataTable
        Dim mdttLista As DataTable
        ' Without the key column the row is rejected before any lookup.
        If Not t_dtr.Table.Columns.Contains("tercero_codigo") Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|tercero_codigoRequerido"
        Else
            mdtt = capadatos.samm_datos.ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_textoSql(t_dtr("tercero_codigo")) & "'", "", "id", m_str_eid)
            If mdtt.Rows.Count = 0 Then
                ' The insert helper answers with the new id as text or with an error text, so
                ' IsNumeric separates the two cases.
                mId = capadatos.samm_datos.tablas.f_str_insertar("ter_tercero", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
                If mId <> "" And IsNumeric(mId) Then
                    ' crearSucursal is read only when that column exists; its answer becomes
                    ' mMensaje and so also decides whether the price-list step runs.
                    If t_dtr.Table.Columns.Contains("crearSucursal") AndAlso t_dtr("crearSucursal") = True Then
                        mMensaje = samm_logica.Tercero.f_str_crearSucursalParaCliente(New capadatos.samm_datos.ter_tercero(mId, m_int_idUsuario), m_int_idUsuario)
                    End If
                Else
                    mMensaje = mId
                End If
            Else
                ' The update uses only columns present in both the row and the table metadata; the
                ' existing id becomes mId.
                mMensaje = capadatos.samm_datos.tablas.f_str_actualizar("ter_tercero", f_str_actualizacionCampos(t_dtr, "ter_tercero"), mdtt.Rows(0)("id"))
                mId = mdtt.Rows(0)("id")
            End If
            If mMensaje = "" AndAlso mId <> "" AndAlso IsNumeric(mId) Then
                ' id_listaprecio is read without a column check, so the row must carry it once
                ' this step is reached; an unknown or inactive code skips the assignment.
                mdttLista = capadatos.samm_datos.cat_listaPrecio.f_dttcat_listaPrecios("active=1 and listaprecio_codigo='" & f_str_textoSql(t_dtr("id_listaprecio")) & "'", "", "", "")
                If mdttLista.Rows.Count > 0 Then
                    mMensaje = New samm_logica.Tercero().f_str_asignarListasTercero(mId, CInt(mdttLista.Rows(0)("id")), m_int_idUsuario, m_str_eid, m_str_uid)
                End If
            End If
            ' Success is reported whenever mId is numeric, even if the update, branch creation or
            ' list assignment returned text; that text is not returned.
            If mId <> "" And IsNumeric(mId) Then
                mMensaje = CType(samcore.respuesta.success, samcore.respuesta).ToString & "|" & mId
            Else
                mMensaje = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|" & mId
            End If
            mRetorno = mMensaje
        End If
        Return mRetorno
    End Function
    ''' <summary>
    ''' Upserts a catalogue item keyed by codigoInventario. Each item is stored as a parent
    ''' cat_catalogo row plus a child row in cat_catalogo.&lt;type&gt; sharing the same id. The same
    ''' row feeds both tables: f_str_nombreCampos and f_str_valoresCampos pick the parent's columns
    ''' when their flag is True and the child's when it is False.
    ''' </summary>
    Private Function f_str_crearCatalogo(ByVal t_dtr As DataRow, ByVal p_str_tipoCatalogo As String) As String
        Dim mRetorno As String
        Dim mMensaje As String = ""
        Dim mid As String
        Dim mdtt As DataTable
        Dim mId_catalogo As Integer
        If Not t_dtr.Table.Columns.Contains("codigoInventario") Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|codigoInventarioRequerido"
        Else
            ' The lookup goes through the reflection helper, so the search runs with an empty eid.
            mdtt = f_dtt_consultar("cat_catalogo", "codigoInventario='" & f_str_textoSql(t_dtr("codigoInventario")) & "'", "id")
            mId_catalogo = 0
            If mdtt.Rows.Count = 0 Then
                ' For table cat_catalogo_equipo, the parent name is the text before the first
                ' underscore at or after position 5, which gives cat_catalogo. The child name
                ' replaces o_ with o., which gives cat_catalogo.equipo.
                mid = capadatos.samm_datos.tablas.f_str_insertar("cat_catalogo", f_str_nombreCampos(t_dtr.Table, True), f_str_valoresCampos(t_dtr, True))
                If mid <> "" And IsNumeric(mid) Then
                    mId_catalogo = mid
                    ' The child row reuses the parent id, prepended to both the column list and
                    ' the value list so their positions still match.
                    mid = capadatos.samm_datos.tablas.f_str_insertar("cat_catalogo." & p_str_tipoCatalogo, "id," & f_str_nombreCampos(t_dtr.Table, False), mid & "," & f_str_valoresCampos(t_dtr, False))
                    ' If the child insert answers with text, the parent just created is marked
                    ' active=0 rather than removed, and the child's error is reported; an empty
                    ' child answer is not treated as a failure.
                    If mid <> "" And Not IsNumeric(mid) Then
                        capadatos.samm_datos.tablas.f_str_actualizar("cat_catalogo", "active=0", mId_catalogo)
                        mMensaje = mid
                    End If
                Else
                    mMensaje = mid
                End If
            Else
                mId_catalogo = mdtt.Rows(0)("id")
                mMensaje = capadatos.samm_datos.tablas.f_str_actualizar("cat_catalogo", f_str_actualizacionCampos(t_dtr, "cat_catalogo"), mId_catalogo)
                ' Both updates run on the same id and their messages are concatenated, so text
                ' from either one makes the answer a warning.
                mMensaje &= capadatos.samm_datos.tablas.f_str_actualizar("cat_catalogo." & p_str_tipoCatalogo, f_str_actualizacionCampos(t_dtr, "cat_catalogo." & p_str_tipoCatalogo), mId_catalogo)
            End If
            ' Success requires both a catalogue id and an empty message; otherwise the warning
            ' carries the collected text.
            If mId_catalogo > 0 And mMensaje = "" Then
                mMensaje = CType(samcore.respuesta.success, samcore.respuesta).ToString & "|" & mId_catalogo
            Else
                mMensaje = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|" & mMensaje
            End If
            mRetorno = mMensaje
        End If
        Return mRetorno
    End Function
    ''' <summary>
    ''' Inserts or updates the stock record of one catalogue item in one warehouse, identified by
    ''' the warehouse code in bodega and the item code in catalogo. All of these columns are read,
    ''' so the row must contain each of them: bodega, catalogo, eid, costo, disponible, enOrdenes,
    ''' existencia, existenciaMaxima, existenciaMinima, reservado, catalogo_bodega and localizacion.
    ''' Unlike the other routines, it returns the data layer's answer unchanged, without a respuesta
    ''' prefix.
    ''' </summary>
    Private Function f_str_consultarExistencias(ByVal t_dtr As DataRow) As String
        Dim mRetorno As String
        Dim mResultado As String = ""
        Dim miTabla As DataTable
        ' The existence check is scoped to eid 01, while the item and warehouse lookups and the
        ' insert use the eid carried by the row.
        miTabla = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("gen_bodega_bodega_codigo = '" & f_str_textoSql(t_dtr("bodega")) & "' and cat_catalogo_codigoInventario = '" & f_str_textoSql(t_dtr("catalogo")) & "'", "", "", "01")
        Dim micatalogo_bodega As capadatos.samm_datos.cat_catalogo_bodega = Nothing
        ' Object used by the insert path; the update path replaces it with one loaded by the
        ' existing id.
        micatalogo_bodega = New capadatos.samm_datos.cat_catalogo_bodega(0, 1)
        If miTabla.Rows.Count = 0 Then
            ' DBNull.Value.ToString is the empty string, so these checks treat a missing cell and
            ' an empty cell alike. Both codes must be non-empty before their ids are resolved.
            If t_dtr("catalogo").ToString <> DBNull.Value.ToString AndAlso t_dtr("catalogo") <> "" And t_dtr("bodega").ToString <> DBNull.Value.ToString AndAlso t_dtr("bodega") <> "" Then
                Dim mtdtcatalogos As DataTable = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos("codigoInventario = '" & f_str_textoSql(t_dtr("catalogo")) & "'", "", "id", t_dtr("eid"))
                Dim mtdtbodegas As DataTable = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas("bodega_codigo = '" & f_str_textoSql(t_dtr("bodega")) & "'", "", "id", t_dtr("eid"))
                ' An unknown item or warehouse code ends the row with a warning before anything is
                ' written.
                If mtdtcatalogos.Rows.Count = 0 Then
                    mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|El catalogo no existe"
                    Return mRetorno
                Else
                    If mtdtbodegas.Rows.Count = 0 Then
                        mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|La bodega no existe"
                        Return mRetorno
                    Else
                        If t_dtr("bodega") <> "" AndAlso t_dtr("bodega").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_int_id_bodega = mtdtbodegas.Rows(0)(0)
                        If t_dtr("catalogo") <> "" AndAlso t_dtr("catalogo").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_int_id_catalogo = mtdtcatalogos.Rows(0)(0)
                        ' Each measure is copied only when its cell has text, so omitted values
                        ' keep the object's defaults.
                        If t_dtr("costo").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_costo = t_dtr("costo")
                        If t_dtr("disponible").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_disponible = t_dtr("disponible")
                        If t_dtr("enOrdenes").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_enOrdenes = t_dtr("enOrdenes")
                        If t_dtr("existencia").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_existencia = t_dtr("existencia")
                        If t_dtr("existenciaMaxima").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_existenciaMaxima = t_dtr("existenciaMaxima")
                        If t_dtr("existenciaMinima").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_existenciaMinima = t_dtr("existenciaMinima")
                        If t_dtr("reservado").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_reservado = t_dtr("reservado")
                        If t_dtr("catalogo_bodega").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_str_catalogo_bodega = t_dtr("catalogo_bodega")
                        If t_dtr("localizacion").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_str_localizacion = t_dtr("localizacion")

                    End If
                End If
            End If
            ' The insert also runs when either code was empty and the block above was skipped, in
            ' which case the ids stay unset.
            mResultado = micatalogo_bodega.f_strInsertar(micatalogo_bodega.f_str_getUid, t_dtr("eid"), Nothing)
        Else
            ' An existing stock record is loaded by id and overwritten with the supplied values.
            ' Here Rows(0) is read directly, so an unknown item or warehouse code raises an
            ' exception, which the dispatcher's Catch turns into an estructuraNoValida answer.
            micatalogo_bodega = New capadatos.samm_datos.cat_catalogo_bodega(miTabla.Rows(0)("id"), 1)
            If t_dtr("catalogo").ToString <> DBNull.Value.ToString AndAlso t_dtr("catalogo") <> "" And t_dtr("bodega").ToString <> DBNull.Value.ToString AndAlso t_dtr("bodega") <> "" Then
                Dim mtdtcatalogos As DataTable = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos("codigoInventario = '" & f_str_textoSql(t_dtr("catalogo")) & "'", "", "id", t_dtr("eid"))
                Dim mtdtbodegas As DataTable = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas("bodega_codigo = '" & f_str_textoSql(t_dtr("bodega")) & "'", "", "id", t_dtr("eid"))
                If t_dtr("bodega") <> "" AndAlso t_dtr("bodega").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_int_id_bodega = mtdtbodegas.Rows(0)(0)
                If t_dtr("catalogo") <> "" AndAlso t_dtr("catalogo").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_int_id_catalogo = mtdtcatalogos.Rows(0)(0)
                If t_dtr("costo").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_costo = t_dtr("costo")
                If t_dtr("disponible").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_disponible = t_dtr("disponible")
                If t_dtr("enOrdenes").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_enOrdenes = t_dtr("enOrdenes")
                If t_dtr("existencia").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_existencia = t_dtr("existencia")
                If t_dtr("existenciaMaxima").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_existenciaMaxima = t_dtr("existenciaMaxima")
                If t_dtr("existenciaMinima").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_existenciaMinima = t_dtr("existenciaMinima")
                If t_dtr("reservado").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_dbl_reservado = t_dtr("reservado")
                If t_dtr("catalogo_bodega").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_str_catalogo_bodega = t_dtr("catalogo_bodega")
                If t_dtr("localizacion").ToString <> DBNull.Value.ToString Then micatalogo_bodega.a_str_localizacion = t_dtr("localizacion")
            End If
            mResultado = micatalogo_bodega.f_strActualizar(Nothing)
        End If
        miTabla = Nothing
        mRetorno = mResultado
        Return mRetorno
    End Function
    ''' <summary>
    ''' Builds the column list of an INSERT. The fixed uid, eid and id_usuario_modifico come first,
    ''' then each row column the target table's metadata lists, bracketed and in row order. Names
    ''' containing eid are skipped because eid is already supplied. Example: a ter_tercero row with
    ''' tercero_codigo, nombre and crearSucursal, where only the first two are table columns, gives
    ''' uid,eid,id_usuario_modifico,[tercero_codigo],[nombre]. It must keep the same filter and
    ''' order as f_str_valoresCampos so the values line up.
    ''' </summary>
    Private Function f_str_nombreCampos(ByVal p_dtt As DataTable, ByVal p_bln_tablaPadre As Boolean) As String
        Dim mRetorno As String = "uid,eid,id_usuario_modifico,"
        Dim mstr_tabla As String = ""
        If p_bln_tablaPadre Then
            ' IndexOf("_", 5) must find an underscore after the prefix and the next word; without
            ' one it returns -1 and Substring raises.
            mstr_tabla = p_dtt.TableName.Substring(0, p_dtt.TableName.IndexOf("_", 5))
        Else
            ' Child tables are addressed with a dot; a name without o_ is used unchanged.
            mstr_tabla = p_dtt.TableName.Replace("o_", "o.")
        End If
        Dim mdtt_columnas As DataTable = samm_datos.columnas.f_dtt_columnas(mstr_tabla)
        Dim mstr_camposTabla() As String = samm_logica.Miscelanea.f_str_campoToComas(mdtt_columnas, "columna", ",").Split(",")
        For Each dtcColumn As DataColumn In p_dtt.Columns
            If Not dtcColumn.ColumnName.Contains("eid") AndAlso Array.IndexOf(mstr_camposTabla, dtcColumn.ColumnName) <> -1 Then
                mRetorno &= "[" & dtcColumn.ColumnName & "],"
            End If
        Next
        ' Drops the trailing comma; the fixed prefix guarantees there is always one.
        Return mRetorno.Substring(0, mRetorno.Length - 1)
    End Function
    Private Function f_str_nombreCampos(ByVal p_dtt As DataTable) As String
        Return f_str_nombreCampos(p_dtt, False)
    End Function
    ''' <summary>
    ''' Builds the matching VALUES list: quoted uid and eid and the user id, then each selected cell
    ''' converted by f_str_valorRegistro with that column's metadata row. A conversion error
    ''' propagates and aborts the whole call.
    ''' </summary>
    Private Function f_str_valoresCampos(ByVal t_dtr As DataRow, ByVal p_bln_tablaPadre As Boolean) As String
        Dim mRetorno As String = "'" & m_str_uid & "','" & m_str_eid & "'," & m_int_idUsuario & ","
        Dim mstr_tabla As String
        If p_bln_tablaPadre Then
            mstr_tabla = t_dtr.Table.TableName.Substring(0, t_dtr.Table.TableName.IndexOf("_", 5))
        Else
            mstr_tabla = t_dtr.Table.TableName.Replace("o_", "o.")
        End If
        Dim mdtt_columnas As DataTable = samm_datos.columnas.f_dtt_columnas(mstr_tabla)
        Dim mstr_camposTabla() As String = samm_logica.Miscelanea.f_str_campoToComas(mdtt_columnas, "columna", ",").Split(",")
        Dim mdtr_defColumna As DataRow
        For Each dtcColumn As DataColumn In t_dtr.Table.Columns
            If Not dtcColumn.ColumnName.Contains("eid") AndAlso Array.IndexOf(mstr_camposTabla, dtcColumn.ColumnName) <> -1 Then
                ' Membership was just checked, so Select finds the metadata row and index 0
                ' exists.
                mdtr_defColumna = mdtt_columnas.Select("columna='" & dtcColumn.ColumnName & "'")(0)
                mRetorno &= f_str_valorRegistro(mdtr_defColumna, t_dtr(dtcColumn.ColumnName)) & ","
            End If
        Next
        Return mRetorno.Substring(0, mRetorno.Length - 1)
    End Function
    Private Function f_str_valoresCampos(ByVal t_dtr As DataRow) As String
        Return f_str_valoresCampos(t_dtr, False)
    End Function
    ''' <summary>
    ''' Builds the SET list of an UPDATE as [column]=value pairs for every row column the table
    ''' metadata lists. Unlike the insert lists, it keeps columns whose names contain eid and adds
    ''' no uid or user fields. When nothing matches, it returns eid=eid, a no-op assignment that
    ''' keeps the statement valid.
    ''' </summary>
    Private Function f_str_actualizacionCampos(ByVal t_dtr As DataRow, ByVal p_str_tabla As String) As String
        Dim mRetorno As String = ""
        Dim mdtt_columnas As DataTable = samm_datos.columnas.f_dtt_columnas(p_str_tabla)
        Dim mstr_camposTabla() As String = samm_logica.Miscelanea.f_str_campoToComas(mdtt_columnas, "columna", ",").Split(",")
        Dim mdtr_defColumna As DataRow
        For Each dtcColumn As DataColumn In t_dtr.Table.Columns
            If Array.IndexOf(mstr_camposTabla, dtcColumn.ColumnName) <> -1 Then
                mdtr_defColumna = mdtt_columnas.Select("columna='" & dtcColumn.ColumnName & "'")(0)
                mRetorno &= "[" & dtcColumn.ColumnName & "]=" & f_str_valorRegistro(mdtr_defColumna, t_dtr(dtcColumn.ColumnName)) & ","
            End If
        Next
        Dim mstr_retorno
        If mRetorno = "" Then
            mstr_retorno = "eid=eid"
        Else
            mstr_retorno = mRetorno.Substring(0, mRetorno.Length - 1)
        End If
        Return mstr_retorno
    End Function
    ''' <summary>
    ''' Turns one cell into an SQL literal according to the column's metadata type. Char types,
    ''' smalldatetime, int, float, money and bit are handled, and any other type throws. Every
    ''' rejection is an exception whose message reaches the client through the dispatcher's Catch.
    ''' </summary>
    Private Function f_str_valorRegistro(ByVal p_dtr_defColumna As DataRow, ByVal p_str_valor As String) As String
        Dim mstr_retorno As String = ""
        Dim mint_id As Integer
        If p_dtr_defColumna("tipo").ToString.IndexOf("char") <> -1 Then
            ' Text longer than the column size is rejected rather than truncated: a 12-character
            ' value for a size-10 column throws campo<name>ExcedeLongitud.
            If p_dtr_defColumna("tamano") >= p_str_valor.Length Then
                mstr_retorno = "'" & f_str_textoSql(p_str_valor) & "'"
            Else
                Throw New Exception("campo" & p_dtr_defColumna("columna") & "ExcedeLongitud")
            End If
        ElseIf p_dtr_defColumna("tipo") = "smalldatetime" Then
            ' Style 112 makes SQL Server read the text as yyyymmdd.
            mstr_retorno = "convert(smalldatetime,'" & f_str_textoSql(p_str_valor) & "',112)"
        ElseIf p_dtr_defColumna("tipo") = "int" Then
            ' Int columns named id_… are foreign keys whose cell holds the referenced record's
            ' code, not its id.
            If Left(p_dtr_defColumna("columna"), 3) = "id_" Then
                Dim mstr_tabla As String = samm_logica.Aplicacion.f_str_nombreTabla(p_dtr_defColumna("columna").ToString.Substring(3))
                ' For doc_estadotipodocumento no lookup is done, so mint_id keeps its initial 0,
                ' and 0 is written whatever the cell holds.
                If mstr_tabla.ToLower <> "doc_estadotipodocumento" Then
                    Dim mstr_campoLlave As String = ""
                    ' Dotted child tables get a qualified code column, so cat_catalogo.equipo is
                    ' searched by cat_catalogo_equipo_catalogo_codigo. Other dotted names keep the
                    ' text after the four-character prefix. A plain table such as ter_tercero is
                    ' searched by tercero_codigo.
                    If mstr_tabla.Contains(".") Then
                        mstr_campoLlave = mstr_tabla.Substring(4, mstr_tabla.Length - 4)
                        If mstr_campoLlave.Contains("catalogo") Then
                            mstr_campoLlave = "cat_" & mstr_campoLlave.Replace(".", "_") & "_catalogo_codigo"
                        ElseIf mstr_campoLlave.Contains("documento") Then
                            mstr_campoLlave = "doc_" & mstr_campoLlave.Replace(".", "_") & "_documento_codigo"
                        End If
                    Else
                        mstr_campoLlave = mstr_tabla.Substring(4, mstr_tabla.Length - 4) & "_codigo"
                    End If
                    mint_id = f_int_buscarValor(mstr_campoLlave, p_str_valor, mstr_tabla)
                    ' Fallback for plain tables after a failed search, including several matches
                    ' (-2). The table is derived again from only the first underscore-separated
                    ' word after id_, so id_tercero_x uses tercero, and that table's <name>_codigo
                    ' column is searched.
                    If mint_id < 0 And Not mstr_tabla.Contains(".") Then
                        mstr_tabla = samm_logica.Aplicacion.f_str_nombreTabla(p_dtr_defColumna("columna").ToString.Substring(3).Split("_")(0))
                        mint_id = f_int_buscarValor(mstr_tabla.Substring(4, mstr_tabla.Length - 4) & "_codigo", p_str_valor, mstr_tabla)
                    End If
                End If
                ' -2 means several matches and -1 none; both end the conversion with an exception.
                If mint_id >= 0 Then
                    mstr_retorno = CStr(mint_id)
                Else
                    If mint_id = -2 Then
                        Throw New Exception("Esta repetida la llave foránea. " & p_dtr_defColumna("columna"))
                    ElseIf mint_id = -1 Then
                        Throw New Exception("No se encontró la llave foránea. " & p_dtr_defColumna("columna"))
                    Else
                        Throw New Exception("La búsqueda del id produjo un valor no válido: " & mint_id)
                    End If
                End If
            ElseIf IsNumeric(p_str_valor) Then
                ' Plain integers go through CInt, which rounds fractional input instead of
                ' rejecting it.
                mstr_retorno = CInt(p_str_valor)
            Else
                Throw New Exception("El campo esperado debería ser tipo entero. Columna: " & p_dtr_defColumna("columna") & ". Valor ingresado: " & p_str_valor)
            End If
        ElseIf p_dtr_defColumna("tipo") = "float" Or p_dtr_defColumna("tipo") = "money" Then
            If IsNumeric(p_str_valor) Then
                mstr_retorno = p_str_valor
                ' A decimal comma is rewritten as a point, so "12,5" is sent as 12.5; the text is
                ' otherwise passed through unquoted.
                mstr_retorno = mstr_retorno.Replace(",", ".")
            Else
                Throw New Exception("El campo esperado debería ser tipo flotante. Columna: " & p_dtr_defColumna("columna") & ". Valor ingresado: " & p_str_valor)
            End If
        ElseIf p_dtr_defColumna("tipo") = "bit" Then
            ' Only empty text, 0, and false in any letter case give 0; every other text, even
            ' "no", gives 1.
            If p_str_valor = "" Then
                mstr_retorno = "0"
            ElseIf p_str_valor = "0" Or p_str_valor.ToLower = "false" Then
                mstr_retorno = "0"
            Else
                mstr_retorno = "1"
            End If
        Else
            Throw New Exception("Tipo de dato no incluido en la herramienta de importación. Columna: " & p_dtr_defColumna("columna") & "(" & p_dtr_defColumna("tipo") & ")")
        End If
        Return mstr_retorno
    End Function
    ''' <summary>
    ''' Resolves a code to an id by reflection. It finds the class capadatos.samm_datos.&lt;table
    ''' with dots as underscores&gt; in the assembly holding samm_datos.cat_atributo. It then
    ''' invokes that class's f_dtt&lt;plural&gt; method statically with a filter on the given field,
    ''' an empty second argument, field list id and the class eid. Returns the id for exactly one
    ''' match, -2 for several, and -1 when nothing matched or no such class exists; errors during
    ''' the call are rethrown with the method name prefixed.
    ''' </summary>
    Function f_int_buscarValor(ByVal p_str_campoBusqueda As String, ByVal p_str_valorCampoBusqueda As String, ByVal p_str_tabla As String) As Integer
        Dim mint_retorno As Integer = -1
        Dim mType As Type
        Dim mtdtt As DataTable
        Dim mmethod As System.Reflection.MethodInfo
        Dim mparameters As Object()
        mType = System.Reflection.Assembly.GetAssembly(GetType(samm_datos.cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        mtdtt = Nothing
        If Not mType Is Nothing Then
            mmethod = mType.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            mparameters = New Object() {p_str_campoBusqueda & "='" & f_str_textoSql(p_str_valorCampoBusqueda) & "'", "", "id", m_str_eid}
            Try
                mtdtt = mmethod.Invoke(Nothing, mparameters)
                If Not mtdtt Is Nothing Then
                    If mtdtt.Rows.Count = 1 Then
                        mint_retorno = CInt(mtdtt.Rows(0)("id"))
                    ElseIf mtdtt.Rows.Count > 1 Then
                        mint_retorno = -2
                    End If
                End If
            Catch ex As Exception
                Throw New Exception("f_int_buscarValor:" & ex.Message)
            End Try
        End If
        Return mint_retorno
    End Function
    ''' <summary>
    ''' Same reflection lookup as f_int_buscarValor, but it returns the table itself, uses the
    ''' caller's field list and passes an empty eid. When no class matches the name it returns
    ''' Nothing, which f_str_crearCatalogo reads without a check.
    ''' </summary>
    Function f_dtt_consultar(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campos As String) As DataTable
        Dim mType As Type
        Dim mtdtt As DataTable
        Dim mmethod As System.Reflection.MethodInfo
        Dim mparameters As Object()
        mType = System.Reflection.Assembly.GetAssembly(GetType(samm_datos.cat_pruebaCheckList_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        mtdtt = Nothing
        If Not mType Is Nothing Then
            mmethod = mType.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            mparameters = New Object() {p_str_filtro, "", p_str_campos, ""}
            mtdtt = mmethod.Invoke(Nothing, mparameters)
        End If
        Return mtdtt
    End Function
    ''' <summary>
    ''' Upserts a branch keyed by sucursal_codigo, after requiring non-empty sucursal,
    ''' sucursal_codigo, Telefono and direccion cells. The sucursal, Telefono and direccion columns
    ''' are read without a presence check, so the row must contain them. The answer depends only on
    ''' whether a numeric id was obtained.
    ''' </summary>
    Private Function f_str_crearSucursal(ByVal t_dtr As DataRow) As String
        Dim mRetorno As String
        Dim mMensaje As String = ""
        Dim mDtt As DataTable
        Dim mId As String
        Dim mdttLista As DataTable
        If Not t_dtr.Table.Columns.Contains("sucursal_codigo") Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|sucursal_codigoRequerido"
        ElseIf t_dtr("sucursal") = "" Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|sucursal vacia"
        ElseIf t_dtr("sucursal_codigo") = "" Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|codigo de sucursal vacio"
        ElseIf t_dtr("Telefono") = "" Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|Telefono vacio"
        ElseIf t_dtr("direccion") = "" Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|direccion vacia"
        Else
            mDtt = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("sucursal_codigo='" & f_str_textoSql(t_dtr("sucursal_codigo")) & "'", "", "id", m_str_eid)
            If mDtt.Rows.Count = 0 Then
                mId = capadatos.samm_datos.tablas.f_str_insertar("ter_sucursal", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
                ' Both branches store mId, so after an insert mMensaje holds the new id or the
                ' error text and is never empty. The price-list step below therefore runs only for
                ' an existing branch whose update returned an empty answer.
                If mId <> "" And IsNumeric(mId) Then
                    mMensaje = mId
                Else
                    mMensaje = mId
                End If
            Else
                mMensaje = capadatos.samm_datos.tablas.f_str_actualizar("ter_sucursal", f_str_actualizacionCampos(t_dtr, "ter_sucursal"), mDtt.Rows(0)("id"))
                mId = mDtt.Rows(0)("id")
            End If
            If mMensaje = "" AndAlso (mId <> "" And IsNumeric(mId)) Then
                ' id_listaprecio is read unconditionally here; an unknown or inactive code leaves
                ' the branch without a list.
                mdttLista = capadatos.samm_datos.cat_listaPrecio.f_dttcat_listaPrecios("active=1 and listaprecio_codigo='" & f_str_textoSql(t_dtr("id_listaprecio")) & "'", "", "", "")
                If mdttLista.Rows.Count > 0 Then
                    mMensaje = New samm_logica.Sucursal().f_str_asignarListasSucursal(mId, CInt(mdttLista.Rows(0)("id")), m_int_idUsuario, m_str_eid, m_str_uid)
                End If
            End If
            If mId <> "" And IsNumeric(mId) Then
                mMensaje = CType(samcore.respuesta.success, samcore.respuesta).ToString & "|" & mId
            Else
                mMensaje = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|" & mId
            End If
            mRetorno = mMensaje
        End If
        Return mRetorno
    End Function
    ''' <summary>
    ''' Upserts a contact keyed by contacto_codigo using the generic insert and update builders. No
    ''' related records are touched, and any update text is replaced by the success answer when an
    ''' id exists.
    ''' </summary>
    Private Function f_str_crearContacto(ByVal t_dtr As DataRow) As String
        Dim mRetorno As String
        Dim mMensaje As String = ""
        Dim mDtt As DataTable
        Dim mId As String
        If Not t_dtr.Table.Columns.Contains("contacto_codigo") Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|contacto_codigoRequerido"
        Else
            mDtt = capadatos.samm_datos.ter_contacto.f_dttter_contactos("contacto_codigo='" & f_str_textoSql(t_dtr("contacto_codigo")) & "'", "", "id", m_str_eid)
            If mDtt.Rows.Count = 0 Then
                mId = capadatos.samm_datos.tablas.f_str_insertar("ter_contacto", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
                If mId <> "" And IsNumeric(mId) Then
                    mMensaje = mId
                Else
                    mMensaje = mId
                End If
            Else
                mMensaje = capadatos.samm_datos.tablas.f_str_actualizar("ter_contacto", f_str_actualizacionCampos(t_dtr, "ter_contacto"), mDtt.Rows(0)("id"))
                mId = mDtt.Rows(0)("id")
            End If
            If mId <> "" And IsNumeric(mId) Then
                mMensaje = CType(samcore.respuesta.success, samcore.respuesta).ToString & "|" & mId
            Else
                mMensaje = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|" & mId
            End If
            mRetorno = mMensaje
        End If
        Return mRetorno
    End Function
    ''' <summary>
    ''' Upserts equipment keyed by equipo_serial. A new serial needs the id_catalogo.equipo,
    ''' id_tercero and id_sucursal columns; it is inserted generically and then gets an initial
    ''' traceability movement built from the stored equipment. An existing serial is first moved to
    ''' another third party and branch when generaMovimiento is true, then updated with the row's
    ''' columns. The movement answers are not part of the result, which depends only on the id.
    ''' </summary>
    Private Function f_str_crearEquipos(ByVal t_dtr As DataRow) As String
        Dim mRetorno As String
        Dim mMensaje As String = ""
        Dim mDtt As DataTable
        Dim mId As String
        Dim mEquipo As samm_datos.equ_equipo
        Dim mTrazabilidad As samm_datos.equ_trazabilidad
        If Not t_dtr.Table.Columns.Contains("equipo_serial") Then
            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|equipo_serialRequerido"
        Else
            mDtt = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("equipo_serial='" & f_str_textoSql(t_dtr("equipo_serial")) & "'", "", "id", m_str_eid)
            If mDtt.Rows.Count = 0 Then
                ' Only column presence is checked here; the code values are converted to ids when
                ' the insert values are built.
                If t_dtr.Table.Columns.Contains("id_catalogo.equipo") And t_dtr.Table.Columns.Contains("id_tercero") And t_dtr.Table.Columns.Contains("id_sucursal") Then
                    mId = capadatos.samm_datos.tablas.f_str_insertar("equ_equipo", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
                    If mId <> "" And IsNumeric(mId) Then
                        mMensaje = mId
                        ' Reloading the saved equipment provides the stored values, including the
                        ' resolved ids, that the traceability record copies.
                        mEquipo = New samm_datos.equ_equipo(mId, 0)
                        mTrazabilidad = New samm_datos.equ_trazabilidad(0)
                        With mTrazabilidad
                            ' The movement date is the equipment's last reading when it is later
                            ' than the fixed cutoff; otherwise it is the current time.
                            If mEquipo.a_dat_ultimaLectura_fh > New Date(1900, 1, 1) Then
                                .a_dat_fecha_ff = mEquipo.a_dat_ultimaLectura_fh
                            Else
                                .a_dat_fecha_ff = Now
                            End If
                            .a_int_id_tipoTrazabilidad = 7
                            .a_dbl_horometro = mEquipo.a_dbl_horometroActual
                            .a_int_id_equipo = mEquipo.a_int_id
                            .a_int_id_sucursal = mEquipo.a_int_id_sucursal
                            .a_int_id_tercero = mEquipo.a_int_id_tercero
                            .a_int_id_estadoEquipo = mEquipo.a_int_id_estadoEquipo
                            .a_str_trazabilidad = "creacionEquipo"
                        End With
                        ' The registration answer is kept in mMensaje, but the final answer below
                        ' is built from mId alone.
                        mMensaje = samm_logica.Equipo.f_str_regMovimiento(mTrazabilidad, mEquipo, m_str_uid, m_str_eid)
                    Else
                        mMensaje = mId
                    End If
                Else
                    mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|datosIncompletos"
                    Return mRetorno
                End If
            Else
                ' CBool converts the cell's text, so generaMovimiento must hold a
                ' boolean-convertible value such as True whenever the column exists.
                If t_dtr.Table.Columns.Contains("generaMovimiento") AndAlso CBool(t_dtr("generaMovimiento")) Then
                    mEquipo = New samm_datos.equ_equipo(mDtt.Rows(0)("id"), 0)
                    With mEquipo
                        If t_dtr.Table.Columns.Contains("id_tercero") And t_dtr.Table.Columns.Contains("id_sucursal") Then
                            ' The equipment's catalogue entry decides whether an hour-meter
                            ' reading is required for the move.
                            Dim mcat_equipo As New capadatos.samm_datos.cat_catalogo_equipo(.a_int_id_catalogo_equipo, 0)
                            ' The third-party and branch codes must both resolve, or the row ends
                            ' with a datosIncompletos warning naming the missing one; nothing has
                            ' been written at these points.
                            Dim mdtt_tercero = capadatos.samm_datos.ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_textoSql(t_dtr("id_tercero")) & "'", "", "id", m_str_eid)
                            If mdtt_tercero.Rows.Count = 0 Then
                                mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|datosIncompletos: No existe Tercero"
                                Return mRetorno
                            End If
                            Dim mdtt_sucursal = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("sucursal_codigo='" & f_str_textoSql(t_dtr("id_sucursal")) & "'", "", "id", m_str_eid)
                            If mdtt_sucursal.Rows.Count = 0 Then
                                mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|datosIncompletos: No existe Sucursal"
                                Return mRetorno
                            End If
                            ' Equipment with an hour meter needs horometroActual and
                            ' ultimaLectura_fh to move; equipment without one moves with the
                            ' current time and zero readings.
                            If mcat_equipo.a_bol_manejaHorometro Then
                                If t_dtr.Table.Columns.Contains("horometroActual") And t_dtr.Table.Columns.Contains("ultimaLectura_fh") Then
                                    samm_logica.Equipo.f_str_registrarMovimientoHaciaSucursal(mEquipo, mdtt_tercero.Rows(0)("id"), mdtt_sucursal.Rows(0)("id"), 0, t_dtr("ultimaLectura_fh"), "", 0, t_dtr("horometroActual"), 0, 0)
                                Else
                                    mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|datosIncompletos"
                                    Return mRetorno
                                End If
                            Else
                                samm_logica.Equipo.f_str_registrarMovimientoHaciaSucursal(mEquipo, mdtt_tercero.Rows(0)("id"), mdtt_sucursal.Rows(0)("id"), 0, Now, "", 0, 0, 0, 0)
                            End If
                        Else
                            mRetorno = CType(samcore.respuesta.warning, samcore.respuesta).ToString + "|datosIncompletos"
                            Return mRetorno
                        End If
                    End With
                End If
                ' The field update runs for every existing serial, after any movement, whether or
                ' not a movement was requested.
                mMensaje = capadatos.samm_datos.tablas.f_str_actualizar("equ_equipo", f_str_actualizacionCampos(t_dtr, "equ_equipo"), mDtt.Rows(0)("id"))
                mId = mDtt.Rows(0)("id")
            End If
            If mId <> "" And IsNumeric(mId) Then
                mMensaje = CType(samcore.respuesta.success, samcore.respuesta).ToString & "|" & mId
            Else
                mMensaje = CType(samcore.respuesta.warning, samcore.respuesta).ToString & "|" & mId
            End If
            mRetorno = mMensaje
        End If
        Return mRetorno
    End Function
End Class
