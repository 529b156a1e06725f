' Web service for a mobile client: users log in, download per-table change sets, and upload
' technical reports, photos, signatures, expenses and failure reports. Uploads arrive as XML
' strings that Miscelanea.ConvertXMLToDataSet turns into DataSets; each upload reads the
' "configuracion" table, checks session and password through f_str_validarSesion, and takes the
' user id from its "ok|id|session" reply. f_str_crearReporte drives the main chain:
' f_reporteTiempos creates the report, then signature, follow-up schedule, checklist, hour meter,
' parts, mail and work-order state are applied in that order, with error texts concatenated. The
' fields m_str_eid, m_str_uid and m_atributosActuales carry state between these calls and are set
' before the helpers read them.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web
Imports System.IO
Imports System.Drawing
Imports samcore
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions
Imports System.Web.Script.Serialization
Imports website.samm_web

''' <summary>
''' Published under the service name given here; WsiProfiles.None means the binding claims no WS-I
''' Basic Profile conformance, so the runtime does not check the web methods against that profile.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://samm.example/", Description:="android", name:="sammandroid")>
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.None)> _
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ws_sammAndroid
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Existing equipment-attribute rows (id, id_atributo, id_opcionatributo, id_pruebachecklist
    ''' and others) for the current work order and its equipment. s_str_guardarCheckList loads it
    ''' before its loop, and f_str_guardarListaChequeo and f_str_guardarMultipleSeleccion filter it
    ''' with DataViews to choose between reusing a stored row and inserting a new one, so those two
    ''' must not run before it is loaded.
    ''' </summary>
    Dim m_atributosActuales As DataTable
    ''' <summary>
    ''' User component from the samcore factory, created with the service instance;
    ''' f_str_validarUsuarioContrasena calls its f_est_validarUsuario for both the login and the
    ''' session check.
    ''' </summary>
    Dim t_obj_usuario As IUsuario = samcore.FabricaUsuario.f_obtenerUsuario()
    ''' <summary> obj que contiene metodos de firmas </summary>
    ''' <remarks></remarks>
    Dim t_obj_Ifirma As IFirmas
    ''' <summary>
    ''' Value of web.f_str_empresaActual; f_str_imagen and f_str_crearReporte set it on entry, and
    ''' the helpers they call pass it to inserts, queries and factories. ASMX creates a service
    ''' instance per request, so the value does not carry over from one call to the next.
    ''' </summary>
    Dim m_str_eid As String
    ''' <summary>
    ''' Value of web.f_str_licencia(True), set only by f_str_crearReporte before it calls
    ''' f_reporteTiempos, which hands it to the technical-diary factory and to
    ''' Reporte.f_str_guardarTiempos.
    ''' </summary>
    Dim m_str_uid As String

    ''' <summary>
    ''' Stores one photo for a technical report. The XML must yield exactly three tables:
    ''' "configuracion" with session and password, a second table whose first cell of the first row
    ''' is the report id (and which may carry a "consecutivo" path), and a third whose first cell is
    ''' the image in base64. The image is written to disk, read back and inserted as a gen_archivo
    ''' row; the reply is "OK|fileId|url", the insert's error text, or "No intentó guardar" when the
    ''' table count differs.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function f_str_imagen(ByVal p_str_dsReporte As String) As String
        Dim l_dts_enviada As DataSet = Miscelanea.ConvertXMLToDataSet(p_str_dsReporte)
        Dim l_int_usuario As Integer
        ' Set here because gen_archivo.f_strInsertar further down receives m_str_eid.
        m_str_eid = web.f_str_empresaActual
        ' Only the table count is tested; the second and third tables are then used by position,
        ' not by name, while "configuracion" is taken by name.
        If l_dts_enviada.Tables.Count = 3 Then
            ' The user id starts at 0 and is taken from the session reply only when that reply
            ' contains "ok"; the steps after this block run with whichever id results.
            l_int_usuario = 0
            Dim l_dtt_config As DataTable = l_dts_enviada.Tables("configuracion")
            Dim l_str_sesion As String = f_str_validarSesion(l_dtt_config.Rows(0)("sesion"), l_dtt_config.Rows(0)("contrasena"))
            If l_str_sesion.Contains("ok") = True Then
                ' The reply has the form "ok|userId|session", so element 1 of the split is the
                ' user id, e.g. "ok|42|abc" gives 42 through VB's implicit string-to-Integer
                ' conversion.
                l_int_usuario = l_str_sesion.Split("|")(1)
            End If
            l_dtt_config = Nothing
            ' Writes the received XML, with session and password masked by
            ' f_str_ocultarContrasena, to a log file named by user id and a timestamp to the
            ' second, so two uploads by the same user within one second target the same file name.
            web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/ws_xmlimg_" + l_int_usuario.ToString + "_ " + Now.ToString("yyyyMMddHHmmss") + ".txt"), f_str_ocultarContrasena(p_str_dsReporte))
            ' Default name: "mob", a 14-digit timestamp, the current millisecond count (not
            ' zero-padded, so one to three digits) and ".png".
            Dim l_str_archivo As String = "mob" + Format(Now, "yyyyMMddHHmmss") + DateTime.Now.Millisecond.ToString & ".png"
            ' The target folder is archivos/ort_reporteTecnico/<report id>/, resolved two levels
            ' above the service's virtual path; the report id is the first cell of the second
            ' table.
            Dim l_str_rutaDestino As String = HttpContext.Current.Server.MapPath("../../archivos/ort_reporteTecnico/" & l_dts_enviada.Tables(1).Rows(0).Item(0) & "/")
            ' When the second table has a "consecutivo" column its value replaces the generated
            ' name. Substring starts at the last "/" and runs to the end, so the slash is kept:
            ' "12/foto.png" becomes "/foto.png", which is then appended to the folder path.
            If l_dts_enviada.Tables(1).Columns.Contains("consecutivo") = True Then
                l_str_archivo = l_dts_enviada.Tables(1).Rows(0)("consecutivo").ToString
                ' A value with no "/" makes LastIndexOf return -1, and Substring then throws an
                ' ArgumentOutOfRangeException.
                l_str_archivo = l_str_archivo.Substring(l_str_archivo.LastIndexOf("/"), l_str_archivo.Length - l_str_archivo.LastIndexOf("/"))
            End If
            ' CreateDirectory also creates any missing parent folders, so a report id seen for the
            ' first time gets its folder here.
            If (Not System.IO.Directory.Exists(l_str_rutaDestino)) Then
                System.IO.Directory.CreateDirectory(l_str_rutaDestino)
            End If
            ' The base64 text is decoded into a memory stream and re-saved through System.Drawing;
            ' Convert.FromBase64String or Image.FromStream throws on bad input before any database
            ' work is done.
            Using ms As New MemoryStream(Convert.FromBase64String(l_dts_enviada.Tables(2).Rows(0)(0)))
                Using image As Drawing.Image = Drawing.Image.FromStream(ms)
                    image.Save(l_str_rutaDestino + l_str_archivo)
                End Using
            End Using
            'ahhora guardar bytes en tabla
            Dim fStream As New System.IO.FileStream(l_str_rutaDestino + l_str_archivo, System.IO.FileMode.Open)
            Dim contBuffer(CInt(fStream.Length) - 1) As Byte
            fStream.Read(contBuffer, 0, CInt(fStream.Length))
            fStream.Close()

            ' The file record belongs to the session user and is linked to table
            ' ort_reporteTecnico and the report id from the second table, with the literal
            ' description "mob".
            Dim estrutura As New gen_archivo(l_int_usuario)
            estrutura.a_int_idObjeto = l_dts_enviada.Tables(1).Rows(0)(0)
            estrutura.a_str_archivo = l_str_archivo
            estrutura.a_str_archivoBinario = contBuffer
            estrutura.a_str_descripcion = "mob"
            estrutura.a_str_tabla = "ort_reporteTecnico"

            ' An empty string from f_strInsertar means success; a_int_id is then read back for the
            ' reply.
            Dim l_str_error = estrutura.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
            If l_str_error = "" Then
                ' Reply: "OK|", the file record id, "|", then a URL made of web.f_str_sitioWeb,
                ' the archivos/ort_reporteTecnico folder, the report id and the stored file name.
                Return ("OK|" & estrutura.a_int_id & "|" & web.f_str_sitioWeb() & "/archivos/ort_reporteTecnico/" & l_dts_enviada.Tables(1).Rows(0).Item(0) & "/" & l_str_archivo).ToString
            Else
                Return l_str_error
            End If
        End If
        ' Reached only when the XML did not produce exactly three tables; nothing is checked or
        ' written in that case.
        Return "No intentó guardar"
    End Function
    ''' <summary>
    ''' Creates a technical report from the mobile XML and applies its side effects. After the
    ''' session check, f_reporteTiempos creates the report; then, only for a report id above 0, the
    ''' signature is saved, and when programacion carries an idot above 0, checklist, hour meter,
    ''' pending and used parts, mail and the "CUR" state change follow. Replies with the report id
    ''' as text on success, "No ok: " plus the collected error texts, or the session reply followed
    ''' by ": nosesion".
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function f_str_crearReporte(ByVal p_str_dsReporte As String) As String
        Dim l_dts_enviada As New DataSet
        Dim l_str_error As String = "", l_str_sesion As String = ""
        m_str_eid = web.f_str_empresaActual
        ' Must be set before f_reporteTiempos, which passes m_str_uid to the diary factory and to
        ' Reporte.f_str_guardarTiempos.
        m_str_uid = web.f_str_licencia(True)
        ' A first log, named only by timestamp, is written before parsing, so a payload that fails
        ' to convert or carries no valid session still leaves a masked copy; a second log with the
        ' user id follows once the session is confirmed.
        web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/ws_xml_Temp_ " + Now.ToString("yyyyMMddHHmmss") + ".txt"), f_str_ocultarContrasena(p_str_dsReporte))
        l_dts_enviada = Miscelanea.ConvertXMLToDataSet(p_str_dsReporte)
        Dim l_int_usuario As Integer = 0
        Dim l_obj_reporte As ort_reporteTecnico = Nothing
        Dim active As Boolean = True
        Dim l_int_ot As Integer = 0
        Dim l_dtt_config As DataTable = l_dts_enviada.Tables("configuracion")
        ' The "configuracion" table must exist and have a first row; otherwise the indexer throws
        ' before any reply is built.
        l_str_sesion = f_str_validarSesion(l_dtt_config.Rows(0)("sesion"), l_dtt_config.Rows(0)("contrasena"))
        If l_str_sesion.Contains("ok") = True Then
            l_int_usuario = l_str_sesion.Split("|")(1)
            l_str_sesion = ""
            web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/ws_xml_" + l_int_usuario.ToString + "_ " + Now.ToString("yyyyMMddHHmmss") + ".txt"), f_str_ocultarContrasena(p_str_dsReporte))
        Else
            ' Passes back the validator's own text, e.g. "contrasenaInvalido: nosesion"; when no
            ' session row was found that text is empty and the reply is just ": nosesion".
            Return (l_str_sesion + ": nosesion").ToString
        End If
        l_dtt_config = Nothing
        ' Errors from report creation and time saving come back through the ByRef l_str_error; the
        ' returned object may be the unsaved instance f_reporteTiempos creates at its start, which
        ' the id test below screens out.
        l_obj_reporte = f_reporteTiempos(l_dts_enviada, l_int_usuario, l_str_error)
        If Not IsNothing(l_obj_reporte) Then
            ' VB's And evaluates both operands, so the "reporte" table is read even when the id is
            ' 0 and must exist in the XML.
            If l_obj_reporte.a_int_id > 0 And l_dts_enviada.Tables("reporte").Rows.Count > 0 Then
                ' The signature is stored against the new report id before any work-order step.
                l_str_error += f_str_guardarFirma(l_dts_enviada, l_obj_reporte, l_int_usuario)
                ' Without a programacion row or an idot column the work-order id stays 0 and every
                ' work-order step below is skipped.
                If l_dts_enviada.Tables("programacion").Rows.Count > 0 AndAlso l_dts_enviada.Tables("programacion").Columns.Contains("idot") Then
                    l_int_ot = l_dts_enviada.Tables("programacion").Rows(0)("idot")
                End If

                '*******Guardar la programación
                If l_dts_enviada.Tables("reporte").Columns.Contains("reporteTerminado") = True Then
                    active = l_dts_enviada.Tables("reporte").Rows(0)("reporteTerminado")
                End If
                If active = False Then
                    ' This is an assignment, not an append, so any error text gathered from report
                    ' creation or the signature is replaced by the schedule result.
                    l_str_error = s_str_guardarProgramacion(l_dts_enviada, l_int_usuario, l_obj_reporte.a_int_id)
                End If
                ' Work-order steps run in a fixed order: checklist, hour meter, pending parts,
                ' used parts, mail for finished reports, then the state change; each function step
                ' appends its error text without stopping the steps after it.
                If l_int_ot > 0 Then
                    '*******Guardar lista de chequeo
                    s_str_guardarCheckList(l_dts_enviada, l_obj_reporte.a_int_id, l_int_ot, l_int_usuario)
                    l_str_error += f_str_registrarHorometro(l_dts_enviada, l_obj_reporte, l_int_ot, l_int_usuario)
                    ' Pending parts are processed only when the XML has a "repuestosPendientes"
                    ' table.
                    If l_dts_enviada.Tables.Contains("repuestosPendientes") Then l_str_error += f_str_repuestosPendientes(l_dts_enviada, l_obj_reporte.a_int_id, l_int_ot, l_int_usuario)
                    If l_dts_enviada.Tables.Contains("repuestosEjecutados") Then
                        ' f_dtt_rEjec flattens the used-part item tables into catalog, cost
                        ' center, warehouse and quantity rows before delivery. The suffix test
                        ' looks at the whole accumulated text, so the suffix is added whenever any
                        ' earlier step also left an error.
                        l_str_error += f_str_entregarElementos(f_dtt_rEjec(l_dts_enviada), l_int_ot, l_int_usuario)
                        If l_str_error <> "" Then
                            l_str_error += " (Repuestos Ejecutados)"
                        End If
                    End If
                    ' f_str_enviarCorreo, which also changes the document to the state configured
                    ' for the mail, runs only for a finished report (reporteTerminado true or
                    ' absent).
                    If active Then
                        l_str_error += f_str_enviarCorreo(l_int_ot, l_int_usuario, l_obj_reporte.a_int_id)
                    End If
                    ' Runs even when earlier steps reported errors; company and license values
                    ' come from f_str_getEid and f_str_getUid of the report object, not from the
                    ' service fields.
                    Reporte.s_cambiarEstado(l_int_ot, "CUR", l_int_usuario, l_obj_reporte.f_str_getEid, l_obj_reporte.f_str_getUid)
                End If
            End If
        End If
        ' A created report still yields "No ok: ..." when any step left error text; the plain id
        ' is returned only when the report exists with a non-zero id and no error text at all.
        If IsNothing(l_obj_reporte) OrElse l_obj_reporte.a_int_id = 0 OrElse l_str_error <> "" Then
            Return ("No ok: " & l_str_error).ToString
        Else
            Return (l_obj_reporte.a_int_id).ToString
        End If
    End Function
    ''' <summary>
    ''' Oculta la contraseña y la sesión del xml antes de guardarlo en el log
    ''' </summary>
    ''' <param name="p_str_xml">xml recibido</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_ocultarContrasena(ByVal p_str_xml As String) As String
        ' Null or empty input is returned unchanged so Regex.Replace is never given Nothing.
        If String.IsNullOrEmpty(p_str_xml) Then Return p_str_xml
        ' The backreference \1 makes the closing tag match the opening one, and the content may
        ' not contain "<": "<sesion>ab12</sesion>" becomes "<sesion>***</sesion>". Tags carrying
        ' attributes or written in another letter case are not matched.
        Return Regex.Replace(p_str_xml, "<(contrasena|sesion)>[^<]*</\1>", "<$1>***</$1>")
    End Function
    ''' <summary>
    ''' Funcion q reibe la firma en base64
    ''' </summary>
    ''' <param name="t_dts"></param>
    ''' <param name="t_obj_rep"></param>
    ''' <param name="t_int_usuario"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_guardarFirma(ByVal t_dts As DataSet, ByVal t_obj_rep As ort_reporteTecnico, ByVal t_int_usuario As Integer) As String
        ' Reads the "firma" column of the first "reporte" row; the column must be present, and an
        ' empty value skips the signature entirely.
        Dim l_str_firma As String = t_dts.Tables("reporte").Rows(0)("firma")
        Dim l_str_error As String = ""
        '*******Guardar la firma
        If l_str_firma <> "" Then
            ' The signature record gets code "appsamm", a file name from
            ' Seguridad.f_str_GenerarClave(7) plus ".jpg", the decoded bytes from
            ' f_by_obtenerFirma, a link to the report in ort_reporteTecnico, and the current date.
            Dim Firma As gen_firma = New gen_firma(t_int_usuario) With {.a_bol_active = True, .a_str_firma_codigo = "appsamm", .a_str_archivobinario = f_by_obtenerFirma(l_str_firma), .a_int_idobjeto = t_obj_rep.a_int_id, .a_str_tabla = "ort_reporteTecnico", .a_str_firma = Seguridad.f_str_GenerarClave(7) & ".jpg", .a_dat_fecha_fh = Date.Now}
            Dim l_str_resultado As String = Firma.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
        End If
        Return l_str_error
    End Function
    ''' <summary>
    ''' Funcion q permite registrar el horometro del equipo
    ''' </summary>
    ''' <param name="t_dts">dataset enviado</param>
    ''' <param name="t_obj_rep"> reporte</param>
    ''' <param name="a_int_ot"> id orden de trabajo</param>
    ''' <param name="t_int_usuario"> usuario </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_registrarHorometro(ByVal t_dts As DataSet, ByVal t_obj_rep As ort_reporteTecnico, ByVal a_int_ot As Integer, ByVal t_int_usuario As Integer) As String
        ' The equipment comes from the work order's a_int_id_equipo; the hour meter is handled
        ' only when Equipo.f_bol_manejaHorometro accepts that equipment's catalog entry, otherwise
        ' the method returns an empty string.
        Dim l_equipo As New equ_equipo(New doc_documento_ot(a_int_ot, -1).a_int_id_equipo, t_int_usuario)
        ' The reading arrives as text in "reporte" and its date is the schedule start in
        ' "programacion", so both tables need a first row with those columns.
        Dim l_str_horometroActual As String = t_dts.Tables("reporte").Rows(0)("horometro")
        Dim l_dat_fechaInicio As Date = t_dts.Tables("programacion").Rows(0)("inicio")
        Dim l_str_error As String = ""
        If samm_logica.Equipo.f_bol_manejaHorometro(l_equipo.a_int_id_catalogo_equipo) Then
            'convertir el string a double de dbl_horometroActual
            Dim l_dbl_horometro As Double = 0
            ' Double.TryParse uses the current culture; a reading it cannot parse is skipped with
            ' no error text, so only a parsed but rejected value produces a message.
            If Double.TryParse(l_str_horometroActual, l_dbl_horometro) = True Then
                ' An empty reply from f_str_horometroValido means the value is accepted for that
                ' equipment and date.
                If samm_logica.Equipo.f_str_horometroValido(l_dbl_horometro, l_equipo.a_int_id, l_dat_fechaInicio) = "" Then
                    'Registrar trazabilidad
                    Dim l_trazabilidad As New equ_trazabilidad(t_int_usuario)
                    l_trazabilidad.a_int_id_documento = a_int_ot
                    l_trazabilidad.a_int_id_reporteTecnico = t_obj_rep.a_int_id
                    l_trazabilidad.a_dbl_horometro = l_dbl_horometro
                    l_trazabilidad.a_int_id_equipo = l_equipo.a_int_id
                    l_trazabilidad.a_int_id_estadoEquipo = l_equipo.a_int_id_estadoEquipo
                    l_trazabilidad.a_int_id_tipoTrazabilidad = enu_tipoHistoria.cierreOrdenTrabajo
                    l_trazabilidad.a_int_id_tercero = l_equipo.a_int_id_tercero
                    l_trazabilidad.a_int_id_sucursal = l_equipo.a_int_id_sucursal
                    l_trazabilidad.a_dat_fecha_ff = l_dat_fechaInicio
                    ' The equipment's current reading and last-reading date change only when
                    ' f_bln_esUltimoHorometro accepts this value, so a reading it rejects is still
                    ' logged in history without replacing the current value.
                    If samm_logica.Equipo.f_bln_esUltimoHorometro(l_equipo, l_dbl_horometro) Then
                        ' The text reading is assigned to a Double property through VB's implicit
                        ' conversion, which parses with the current culture.
                        l_equipo.a_dbl_horometroActual = l_str_horometroActual
                        l_equipo.a_dat_ultimaLectura_fh = l_dat_fechaInicio
                    End If
                    ' f_str_regMovimiento stores the history entry together with the equipment
                    ' changes; its text becomes the method's reply.
                    l_str_error = samm_logica.Equipo.f_str_regMovimiento(l_trazabilidad, l_equipo, t_int_usuario, m_str_eid)
                Else
                    l_str_error = "No se guardar horómetro; el valor no es válido"
                End If
            End If
        End If
        Return l_str_error
    End Function
    ''' <summary>
    ''' Builds the used-parts table for Documento.f_str_ejecutarRepuestos from the nested XML: it
    ''' reads tables whose name contains "item" and that carry a repuestosEjecutados_id column,
    ''' keeping rows where that id is not null.
    ''' </summary>
    Private Function f_dtt_rEjec(ByVal p_dts_completo As DataSet) As DataTable
        Dim dttRepEjec As New DataTable
        Dim l_str_nombreTablaActualItem As String = ""
        dttRepEjec.Columns.Add("id_catalogo", GetType(Integer))
        dttRepEjec.Columns.Add("id_centroCosto", GetType(Integer))
        dttRepEjec.Columns.Add("id_bodega", GetType(Integer))
        dttRepEjec.Columns.Add("cantidad", GetType(Double))
        Dim l_drw_registro As DataRow
        ' The outer loops visit every row of every table, but the name guard lets each item table
        ' be processed once: it remembers only the last table handled, which works because one
        ' table's rows come one after another. Tables with no rows are never entered.
        For i As Integer = 0 To CInt(p_dts_completo.Tables.Count - 1) 'ste ciclo recorre todas las tablas en el dataset
            For Each l_dtr_registro As DataRow In p_dts_completo.Tables(i).Rows 'Recorre filas de cada tabla
                Dim l_str_nombreTablaActual As String = p_dts_completo.Tables(i).ToString 'Obtiene el nombre de la tabla
                If l_str_nombreTablaActual.Contains("item") AndAlso l_str_nombreTablaActual <> l_str_nombreTablaActualItem Then
                    ' DefaultView.ToTable copies the table through its current view, so any row
                    ' filter set earlier on that view also applies here.
                    For Each l_data_registro As DataRow In p_dts_completo.Tables(l_str_nombreTablaActual).DefaultView.ToTable.Rows
                        If p_dts_completo.Tables(i).Columns.Contains("repuestosEjecutados_id") Then
                            If Not IsDBNull(l_data_registro("repuestosEjecutados_id")) Then
                                l_drw_registro = dttRepEjec.NewRow
                                ' The catalog id is the "id" text after its first eight
                                ' characters, e.g. "abcdefgh42" gives 42; a shorter value throws
                                ' in Substring and a non-numeric rest throws in Integer.Parse.
                                l_drw_registro("id_catalogo") = Integer.Parse(l_data_registro("id").ToString.Substring(8))
                                ' Cost center defaults to 0 when the item table has no
                                ' idCentroCostos column.
                                If p_dts_completo.Tables(l_str_nombreTablaActual).DefaultView.ToTable.Columns.Contains("idCentroCostos") Then
                                    l_drw_registro("id_centroCosto") = l_data_registro("idCentroCostos")
                                Else
                                    l_drw_registro("id_centroCosto") = 0
                                End If
                                ' A part is added only when the table has both idBodega and
                                ' cantidad and the warehouse id is 0 or more; rows failing either
                                ' test are dropped without any error text.
                                If p_dts_completo.Tables(l_str_nombreTablaActual).DefaultView.ToTable.Columns.Contains("idBodega") And p_dts_completo.Tables(l_str_nombreTablaActual).DefaultView.ToTable.Columns.Contains("cantidad") Then
                                    l_drw_registro("id_bodega") = l_data_registro("idBodega")
                                    If l_data_registro("idBodega") >= 0 Then
                                        l_drw_registro("cantidad") = l_data_registro("cantidad")
                                        dttRepEjec.Rows.Add(l_drw_registro)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    l_str_nombreTablaActualItem = l_str_nombreTablaActual
                End If
            Next
        Next
        Return dttRepEjec
    End Function
    ''' <summary>
    ''' Creates the technical report and its time entries for one user. Without an "actividades"
    ''' table the activity list comes from programacion.actividad (default "1"); with it, each
    ''' single-row child table becomes an ort_programacion placed back to back from the start time,
    ''' checked against the user's schedule, and saved after the report. Errors go out through
    ''' t_str_error. For a user id of 0 or less nothing is done and the initial unsaved object comes
    ''' back.
    ''' </summary>
    Private Function f_reporteTiempos(ByVal t_dts As DataSet, ByVal p_int_usuario As Integer, ByRef t_str_error As String) As ort_reporteTecnico
        Dim l_obj_reporte As New ort_reporteTecnico(p_int_usuario) 'Estructura a devolver
        Dim l_int_id_act As Integer = 0
        Dim l_dbl_dur_act As Double
        Dim l_int_avance As Integer = 0
        Dim l_arr_progs As New ArrayList
        Dim lower As Date
        Dim l_dbl_acDur As Double
        Dim l_str_triage As String = ""
        Dim l_str_recomendaciones As String = ""
        Dim l_str_compromisos As String = ""
        Dim l_str_comentA As String = ""
        Dim l_str_numero As String = ""
        Dim l_str_longitud As String = ""
        Dim l_str_latitud As String = ""
        Dim l_str_id_mobilereporte As String = ""
        Dim l_str_actividad As String = "1"

        Dim l_int_ot_id As Integer = 0

        Dim l_obj_diario As IDiarioTecnico
        If p_int_usuario > 0 Then
            ' Each field is optional and read only when its table has a row and the column exists,
            ' keeping its empty or zero default otherwise; the "programacion" and "reporte" tables
            ' themselves must exist or the lookups throw.
            If t_dts.Tables("programacion").Rows.Count > 0 AndAlso t_dts.Tables("programacion").Columns.Contains("idot") Then
                l_int_ot_id = t_dts.Tables("programacion").Rows(0)("idot")
            End If
            If t_dts.Tables("programacion").Rows.Count > 0 AndAlso t_dts.Tables("programacion").Columns.Contains("inicio") Then
                lower = t_dts.Tables("programacion").Rows(0)("inicio")
            End If

            If t_dts.Tables("programacion").Rows.Count > 0 AndAlso t_dts.Tables("programacion").Columns.Contains("duracion") Then
                ' The duration text has "." replaced by "," before VB converts it to Double, which
                ' reads the comma as the decimal separator only under a culture that uses one;
                ' e.g. "1.5" becomes "1,5", i.e. 1.5 hours in such a culture.
                l_dbl_acDur = t_dts.Tables("programacion").Rows(0)("duracion").ToString.Replace(".", ",")
            End If
            If t_dts.Tables("reporte").Rows.Count > 0 AndAlso t_dts.Tables("reporte").Columns.Contains("trabajos") Then
                l_str_triage = t_dts.Tables("reporte").Rows(0)("trabajos")
            End If
            If t_dts.Tables("reporte").Rows.Count > 0 AndAlso t_dts.Tables("reporte").Columns.Contains("recomendaciones") Then
                l_str_recomendaciones = t_dts.Tables("reporte").Rows(0)("recomendaciones")
            End If
            If t_dts.Tables("reporte").Rows.Count > 0 AndAlso t_dts.Tables("reporte").Columns.Contains("compromisos") Then
                l_str_compromisos = t_dts.Tables("reporte").Rows(0)("compromisos")
            End If
            If t_dts.Tables("reporte").Rows.Count > 0 AndAlso t_dts.Tables("reporte").Columns.Contains("comentario") Then
                l_str_comentA = t_dts.Tables("reporte").Rows(0)("comentario")
            End If
            If t_dts.Tables("reporte").Rows.Count > 0 AndAlso t_dts.Tables("reporte").Columns.Contains("numero") Then
                l_str_numero = t_dts.Tables("reporte").Rows(0)("numero")
            End If
            If t_dts.Tables("reporte").Rows.Count > 0 AndAlso t_dts.Tables("reporte").Columns.Contains("longitude") Then
                l_str_longitud = t_dts.Tables("reporte").Rows(0)("longitude")
            End If
            If t_dts.Tables("reporte").Rows.Count > 0 AndAlso t_dts.Tables("reporte").Columns.Contains("latitude") Then
                l_str_latitud = t_dts.Tables("reporte").Rows(0)("latitude")
            End If
            If t_dts.Tables("programacion").Rows.Count > 0 AndAlso t_dts.Tables("programacion").Columns.Contains("idmob") Then
                l_str_id_mobilereporte = t_dts.Tables("programacion").Rows(0)("idmob")
            End If
            ' Path without per-activity tables: the work-order id, the comma-separated activity
            ' list and the user are wrapped into typed ArrayLists, and the diary creates the
            ' report with the start time and the total duration from programacion.
            If t_dts.Tables.Contains("actividades") = False Then
                If t_dts.Tables("programacion").Rows.Count > 0 AndAlso t_dts.Tables("programacion").Columns.Contains("actividad") Then
                    l_str_actividad = t_dts.Tables("programacion").Rows(0)("actividad")
                End If
                l_obj_diario = FabricaDiarioTecnico.f_obj_obtenerDiario(p_int_usuario, m_str_eid, m_str_uid)
                t_str_error = l_obj_diario.f_str_crearReporteTecnico(arrayList(l_int_ot_id.ToString.Split(","), GetType(Integer)), arrayList(l_str_actividad.Split(","), GetType(String)), arrayList(p_int_usuario.ToString.Split(","), GetType(Integer)), lower, l_dbl_acDur, l_str_triage, l_str_recomendaciones, l_str_compromisos, False, False, l_str_id_mobilereporte, l_str_numero, l_str_comentA, l_str_latitud, l_str_longitud, 0, True)
                ' The diary replies "ok|<id>" on success, e.g. "ok|845"; Substring(3) keeps "845",
                ' which builds the report object. Any other reply stays in t_str_error as the
                ' error.
                If t_str_error.StartsWith("ok|") Then
                    l_obj_reporte = New ort_reporteTecnico(t_str_error.Substring(3, t_str_error.Length - 3), p_int_usuario)
                    t_str_error = ""
                End If
            Else
                ' Per-activity path: d is the running start. Each table with an actividades_Id
                ' column and exactly one row becomes one activity, in DataSet order. For a start
                ' of 08:00 and durations 1.5 and 0.75, the first runs 08:00 to 09:30 and the
                ' second 09:30 to 10:15, and l_dbl_acDur ends at 2.25.
                Dim d As Date = lower
                l_dbl_acDur = 0
                For Each dta As DataTable In t_dts.Tables
                    If dta.TableName <> "actividades" AndAlso dta.Columns.Contains("actividades_Id") AndAlso dta.Rows.Count = 1 Then

                        Dim l_obj_actividad As New ort_programacion(p_int_usuario)
                        l_int_id_act = dta.Rows(0)("id")
                        l_obj_actividad.a_int_id_catalogo_actividad = l_int_id_act
                        l_obj_actividad.a_bol_active = True
                        ' Duration is rounded to seven decimals after the same "." to ","
                        ' replacement used for the programacion duration.
                        l_dbl_dur_act = Math.Round(CDbl(dta.Rows(0)("duracion").ToString.Replace(".", ",")), 7)

                        l_obj_actividad.a_dat_desde_fh = d
                        d = d.AddHours(l_dbl_dur_act)
                        l_obj_actividad.a_dbl_duracion = l_dbl_dur_act
                        l_obj_actividad.a_int_id_documento_ot = l_int_ot_id
                        ' The schedule text is "mob|" followed by the activity's "orden" value.
                        l_obj_actividad.a_str_programacion = "mob|" & dta.Rows(0)("orden")
                        l_obj_actividad.a_int_id_tipoProgramacion = peeEnumProgramacion.reporteTecnico
                        l_obj_actividad.a_int_id_usuario = p_int_usuario
                        l_dbl_acDur = l_dbl_acDur + l_dbl_dur_act 'sumar duraciones
                        ' Programacion.f_int_validarHorario checks the activity against the user's
                        ' schedule; any non-zero result stops the loop, so later activities are
                        ' neither checked nor kept, and the value picks the error message further
                        ' down.
                        l_int_avance = Programacion.f_int_validarHorario(l_obj_actividad, "6", m_str_eid, False)
                        If l_int_avance <> 0 Then Exit For
                        l_arr_progs.Add(l_obj_actividad)
                    End If
                Next 'recorre tablas
                ' The report is created only when no clash was found and the start plus
                ' l_dbl_dur_act, the duration of the last activity read, is not later than now.
                If l_int_avance = 0 And (DateTime.Compare(lower.AddHours(l_dbl_dur_act), Now) <= 0) Then
                    l_obj_diario = FabricaDiarioTecnico.f_obj_obtenerDiario(p_int_usuario, m_str_eid, m_str_uid)
                    t_str_error = l_obj_diario.f_str_crearReporteTecnico(arrayList(l_int_ot_id.ToString.Split(","), GetType(Integer)), arrayListActividades(l_arr_progs), arrayList(p_int_usuario.ToString.Split(","), GetType(Integer)), lower, l_dbl_acDur, l_str_triage, l_str_recomendaciones, l_str_compromisos, False, False, l_str_id_mobilereporte, l_str_numero, l_str_comentA, l_str_latitud, l_str_longitud, 0, True)
                    If t_str_error.StartsWith("ok|") Then
                        l_obj_reporte = New ort_reporteTecnico(t_str_error.Substring(3, t_str_error.Length - 3), p_int_usuario)
                        t_str_error = ""
                        ' After creation the new report's schedule rows are read ordered by id;
                        ' the first serves as the pilot for Reporte.f_str_guardarTiempos, and
                        ' f_dtt_GrillaATabla pairs those rows with the activities by position. At
                        ' least one such row must exist, or Rows(0) throws.
                        If l_arr_progs.Count > 0 Then
                            Dim l_dttprogramacion As DataTable = ort_programacion.f_dttort_programaciones("id_reportetecnico=" + l_obj_reporte.a_int_id.ToString, "id", "id", m_str_eid)
                            'se debe crear una programación para cada actividad
                            'creo una piloto:
                            Dim l_obj_prog As New ort_programacion(l_dttprogramacion.Rows(0)("id"), p_int_usuario)
                            t_str_error = Reporte.f_str_guardarTiempos(l_obj_prog, f_dtt_GrillaATabla(l_arr_progs, l_dttprogramacion), lower, p_int_usuario, m_str_eid, m_str_uid, True)
                            ' A time-saving error is prefixed with the report id and "[info]",
                            ' e.g. "845[info]..."; because the report exists, f_str_crearReporte
                            ' still runs its later steps but replies "No ok".
                            If t_str_error <> "" Then
                                t_str_error = l_obj_reporte.a_int_id.ToString + "[info]" + t_str_error
                            End If
                        End If
                    End If
                Else
                    'acá pone lo de la fecha
                    t_str_error = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaMayorActual")
                    If DateTime.Compare(lower.AddHours(l_dbl_acDur), Now) > 0 Then
                        t_str_error = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaMayorActual")
                    Else
                        If l_int_avance > 0 Then
                            t_str_error = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "cruzaHorarioTecnico")
                        End If
                    End If
                End If
                l_dbl_acDur = 0
                l_int_avance = 0
                lower = Nothing
            End If
        End If
        Return l_obj_reporte
    End Function
    ''' <summary>
    ''' Pairs each activity with the schedule row at the same index of p_dttConIds; when the counts
    ''' differ no rows are added and the caller gets only the four untyped columns.
    ''' </summary>
    Private Function f_dtt_GrillaATabla(ByVal p_arr_progs As ArrayList, ByVal p_dttConIds As DataTable) As DataTable
        Dim l_dttt As New DataTable
        Dim l_drw_registro As DataRow
        l_dttt.Columns.Add("id")
        l_dttt.Columns.Add("cantidad")
        l_dttt.Columns.Add("id_catalogoActividad")
        l_dttt.Columns.Add("hasta_h")
        Dim i As Integer = 0
        If p_arr_progs.Count = p_dttConIds.Rows.Count Then
            For Each l_obj_prog As ort_programacion In p_arr_progs
                l_drw_registro = l_dttt.NewRow
                l_drw_registro("id") = p_dttConIds.Rows(i)("id")
                l_drw_registro("id_catalogoActividad") = l_obj_prog.a_int_id_catalogo_actividad
                l_drw_registro("cantidad") = l_obj_prog.a_dbl_duracion
                Dim l_dat_api As Date = l_obj_prog.a_dat_desde_fh.AddHours(l_obj_prog.a_dbl_duracion)
                ' hasta_h is the end time as zero-padded HH:mm, e.g. a start of 08:00 plus 1.5
                ' hours gives "09:30"; the date part is dropped, so an activity crossing midnight
                ' shows only the next day's clock time.
                l_drw_registro("hasta_h") = IIf(l_dat_api.Hour.ToString.Length = 1, "0" + l_dat_api.Hour.ToString, l_dat_api.Hour.ToString) & ":" & IIf(l_dat_api.Minute.ToString.Length = 1, "0" + l_dat_api.Minute.ToString, l_dat_api.Minute.ToString)
                l_dttt.Rows.Add(l_drw_registro)
                i = i + 1
            Next
        End If
        Return l_dttt
    End Function
    ''' <summary>
    ''' Converts each element to Integer when T is Int32 and to String otherwise, e.g.
    ''' "12,15".Split(",") with Integer yields 12 and 15; a non-numeric element makes CInt throw.
    ''' </summary>
    Private Function arrayList(ByVal p_array As System.Array, ByVal T As System.Type) As ArrayList
        Dim l_arr_lista As New ArrayList
        For Each v As Object In p_array
            If T.Name = "Int32" Then
                l_arr_lista.Add(CInt(v))
            Else
                l_arr_lista.Add(CStr(v))
            End If
        Next
        Return l_arr_lista
    End Function
    ''' <summary>
    ''' Catalog activity ids as strings, in the order the activities were kept, for the diary's
    ''' activity list.
    ''' </summary>
    Private Function arrayListActividades(ByVal p_array As ArrayList) As ArrayList
        Dim l_arr_actividades As New ArrayList
        For Each p_obj_prog As ort_programacion In p_array
            l_arr_actividades.Add(CStr(p_obj_prog.a_int_id_catalogo_actividad))
        Next
        Return l_arr_actividades
    End Function
    ''' <summary> Funcion que entrgara los items de la actividad </summary>
    ''' <param name="p_dtt"> Tabla DATOS </param>
    ''' <param name="p_idOT"> Id de la OT </param>
    ''' <param name="p_idUsuario"> Id del Usuario </param>
    ''' <remarks></remarks>
    Private Function f_str_entregarElementos(ByVal p_dtt As DataTable, ByVal p_idOT As Integer, ByVal p_idUsuario As Integer) As String
        ' Forwards to f_str_entregarNuevos; concatenating with "" turns a Nothing reply into an
        ' empty string.
        Return "" + f_str_entregarNuevos(p_dtt, p_idOT, p_idUsuario)
    End Function
    Private Function f_str_entregarNuevos(ByVal p_dtt As DataTable, ByVal p_idOT As Integer, ByVal p_idUsuario As Integer) As String
        Dim objDocumento As New Documento
        Dim l_str_error As String = ""
        ' Nothing or an empty table skips the delivery and yields an empty string.
        If Not IsNothing(p_dtt) AndAlso p_dtt.Rows.Count > 0 Then
            l_str_error = objDocumento.f_str_ejecutarRepuestos(p_idOT, p_dtt, p_idUsuario, m_str_eid, web.f_str_licencia(True))
        End If
        Return l_str_error
    End Function
    ''' <summary>
    ''' Delivers requisition items per warehouse: rows are grouped by idbodega and each group goes
    ''' to Documento.f_str_entregarRQ as its own id/entregar table. All rows are taken to belong to
    ''' the requisition in the first row's idRq.
    ''' </summary>
    Private Function f_str_entregarRQ(ByVal p_dtt As DataTable, ByVal p_idUsuario As Integer) As String
        Dim l_dtt_entregarRQ As DataTable
        Dim l_int_rq As Integer
        Dim x As Integer = 0
        Dim l_arr_bodegas As New ArrayList
        Dim l_int_bodega As Integer = 0
        Dim l_str_resultado As String = ""
        Dim l_dtv_rq As New DataView(p_dtt, "", "idbodega", DataViewRowState.CurrentRows)
        Dim l_dtw_rq As DataRow
        If p_dtt.Rows.Count > 0 Then

            l_int_rq = p_dtt.Rows(0)("idRq")
            ' Distinct warehouses are collected from the view sorted by idbodega by comparing each
            ' with the previous value, starting from 0; values 3, 1, 3, 0 sort to 0, 1, 3, 3 and
            ' give 1 and 3, so warehouse 0 never enters the list.
            While x < l_dtv_rq.Count
                If l_int_bodega <> l_dtv_rq(x)("idbodega") Then
                    l_int_bodega = l_dtv_rq(x)("idbodega")
                    l_arr_bodegas.Add(l_int_bodega)
                End If
                x += 1
            End While
            For Each l_int_bodeg As Integer In l_arr_bodegas
                l_dtt_entregarRQ = New DataTable
                l_dtt_entregarRQ.Columns.Add(New DataColumn("id", GetType(Integer)))
                l_dtt_entregarRQ.Columns.Add(New DataColumn("ejecutado", GetType(Decimal)))
                l_dtt_entregarRQ.Columns.Add(New DataColumn("entregar", GetType(Decimal)))
                l_dtt_entregarRQ.Columns.Add(New DataColumn("existencia", GetType(Decimal)))
                l_dtt_entregarRQ.Columns.Add(New DataColumn("saldo", GetType(Decimal)))
                ' Only id (from idItem) and entregar (from cantidad) are filled; ejecutado,
                ' existencia and saldo stay null.
                l_dtv_rq = New DataView(p_dtt, "idbodega=" + l_int_bodeg.ToString, "", DataViewRowState.CurrentRows)
                x = 0
                While x < l_dtv_rq.Count
                    l_dtw_rq = l_dtt_entregarRQ.NewRow
                    l_dtw_rq("id") = l_dtv_rq(x)("idItem")
                    l_dtw_rq("entregar") = l_dtv_rq(x)("cantidad")
                    l_dtt_entregarRQ.Rows.Add(l_dtw_rq)
                    x += 1
                End While
                ' Each call replaces l_str_resultado, so the reply is that of the last warehouse
                ' processed.
                l_str_resultado = Documento.f_str_entregarRQ(l_int_rq, peeEnumContador.requisiciones, l_dtt_entregarRQ, l_int_bodeg, p_idUsuario, m_str_eid, web.f_str_licencia(True))
            Next

        End If
        Return l_str_resultado
    End Function
    ''' <summary>
    ''' Envía repuestos pendientes
    ''' </summary>
    ''' <param name="t_dts_Repuestos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function f_str_repuestosPendientes(ByVal t_dts_Repuestos As DataSet, ByVal a_int_reporte As Integer, ByVal a_int_ot As Integer, ByVal t_int_usuario As Integer) As String
        ' Saves one pending-document row per pending part. Like f_dtt_rEjec it walks each table
        ' whose name contains "item", once per table, and keeps rows whose repuestosPendientes_id
        ' is not null. Being Public without WebMethod, it is callable from code but not exposed by
        ' the service.
        Dim l_str_tablaActual As String, l_str_Id As Integer, l_int_cantidad As Integer, l_str_tablaActualItem As String = "", l_str_error As String = "", l_int_opcion As Integer
        For i As Integer = 0 To CInt(t_dts_Repuestos.Tables.Count - 1) 'ste ciclo recorre todas las tablas en el dataset
            For Each dtr As DataRow In t_dts_Repuestos.Tables(i).Rows 'Recorre filas de cada tabla
                l_str_tablaActual = t_dts_Repuestos.Tables(i).ToString 'Obtiene el nombre de la tabla
                ' Once l_str_error is non-empty, later item tables are skipped while rows of the
                ' table in progress still run. And, unlike AndAlso, evaluates the error test even
                ' when the name test fails.
                If l_str_tablaActual.Contains("item") And l_str_error = "" AndAlso l_str_tablaActual <> l_str_tablaActualItem Then 'solo cuando la tabla sea items
                    'Ciclo que recorre toda la tabla
                    For Each dta As DataRow In t_dts_Repuestos.Tables(l_str_tablaActual).DefaultView.ToTable.Rows
                        If t_dts_Repuestos.Tables(i).Columns.Contains("repuestosPendientes_id") Then
                            If Not IsDBNull(dta("repuestosPendientes_id")) Then
                                ' The catalog id is the "id" text after eight characters, as in
                                ' f_dtt_rEjec; quantity and option are converted to Integer, so a
                                ' fractional quantity is rounded before it is stored in a Double
                                ' field.
                                l_str_Id = Integer.Parse(dta("id").ToString.Substring(8))
                                l_int_cantidad = dta("cantidad")
                                l_int_opcion = dta("idOpcion")
                                'Nombre del Objeto
                                Dim l_obj_RepPen As New doc_pendienteDocumento(t_int_usuario)
                                ''Cargar parámetros 
                                l_obj_RepPen.a_int_id_documento = a_int_ot
                                ' idOpcion from the row becomes the pending entry's document type
                                ' id.
                                l_obj_RepPen.a_int_id_tipoDocumento = l_int_opcion
                                l_obj_RepPen.a_int_id_catalogo = l_str_Id
                                l_obj_RepPen.a_int_id_reporteTecnico = a_int_reporte
                                l_obj_RepPen.a_dbl_cantidad = l_int_cantidad
                                ''Guardar
                                l_str_error = l_str_error + l_obj_RepPen.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(NameOf(doc_pendienteDocumento)), Nothing)
                                If l_str_error <> "" Then
                                    l_str_error += ";"
                                End If
                                l_obj_RepPen = Nothing
                            End If
                        End If
                    Next

                    l_str_tablaActualItem = l_str_tablaActual
                End If
            Next
        Next
        Return l_str_error
    End Function
    ''' <summary>
    ''' registra las coordenadas
    ''' </summary>
    ''' <param name="p_dbl_x">coordenada</param>
    ''' <param name="p_dbl_y">coordenada</param>
    ''' <param name="p_int_id">id</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fp_str_registrarCoordenadas(ByRef p_dbl_y As String, ByRef p_dbl_x As String, ByRef p_int_id As Integer) As String
        ' Coordinates arrive with "." and are rewritten to the current culture's currency decimal
        ' separator; the parameters are ByRef, so the caller's strings change too. The y value
        ' goes first to f_str_registrarUbicacion, which records the point for ort_reportetecnico
        ' and the given id at the current time.
        p_dbl_x = p_dbl_x.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)
        p_dbl_y = p_dbl_y.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)
        Return FabricaGeolocalizacion.f_str_obtenerGeolocalizacion(m_str_eid, 1).f_str_registrarUbicacion(p_dbl_y, p_dbl_x, "ort_reportetecnico", p_int_id, Now, Nothing)
    End Function
    ''' <summary>
    ''' Looks up mail settings for the work order's subtype and, if one exists, changes the document
    ''' to the configured state through Documento.f_str_cambiarEstadoDocumento, attaching the
    ''' configured report and mailing the user's address. With no setting the reply is empty and
    ''' nothing changes.
    ''' </summary>
    Private Function f_str_enviarCorreo(ByVal a_int_ot As String, ByVal t_int_usuario As Integer, ByVal t_int_reporte As Integer) As String
        Dim l_str_msg As String = "", l_dtr As DataRow
        Dim l_arr_reportes As New ArrayList


        Dim l_obj_usuario As New seg_usuario(t_int_usuario, t_int_usuario)
        Dim l_obj_ot As New doc_documento(a_int_ot, t_int_usuario)

        ' In LIKE, "_" matches one character, so '9_%' selects codes that start with 9 and have at
        ' least two characters; estrategia must be positive and the subtype must match. Only the
        ' first matching row is used.
        Dim l_dttEnviosCorreo As DataTable = gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like '9_%' and estrategia > 0 and id_subtipoDocumento=" & l_obj_ot.a_int_id_subtipoDocumento, "", "", m_str_eid)
        Dim l_dtt_adjuntos As DataTable = Nothing
        If l_dttEnviosCorreo.Rows.Count > 0 Then
            l_dtr = l_dttEnviosCorreo.Rows(0)
            ' The attachment list holds one report path built by web.f_str_pathReporte from the
            ' document and the setting's id_reporte.
            l_arr_reportes.Add(web.f_str_pathReporte(l_obj_ot, l_dtr("id_reporte")))
            l_str_msg += (New Documento).f_str_cambiarEstadoDocumento(l_obj_ot, l_dtr("id_estadoTipoDocumento"), web.f_str_empresaActual(NameOf(doc_documento)), web.f_str_licencia(True),
                                                                      t_int_usuario, web.f_str_empresaActual(NameOf(gen_config)), web.f_str_empresaActual(NameOf(doc_estadoTipoDocumento)), True, _
                                                                     "Cambio de estado desde App SAMM", l_obj_ot.a_dat_fechaCierre_ff, True, l_dtt_adjuntos, l_arr_reportes.ToArray(GetType(String)), Nothing, True, l_obj_usuario.a_str_email, True)
        End If
        Return l_str_msg
    End Function
    ''' <summary>Guardar la programación del servicio</summary>
    ''' <param name="t_dts_programacion"></param>
    ''' <param name="t_int_usuario"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function s_str_guardarProgramacion(ByVal t_dts_programacion As DataSet, ByVal t_int_usuario As Integer, ByVal p_int_reporte As Integer) As String
        ' Generates follow-up schedule entries from each row of tables whose name contains
        ' "nuevaProgramacion", using the row's inicio, duracion and idot. duracion is converted to
        ' Integer, so fractional durations are rounded; each call replaces l_str_error, so only
        ' the last row's result is returned.
        Dim l_int_tablas As Integer
        Dim l_str_error As String = ""

        For l_int_tablas = 0 To CInt(t_dts_programacion.Tables.Count - 1)
            For Each dtr As DataRow In t_dts_programacion.Tables(l_int_tablas).Rows
                If t_dts_programacion.Tables(l_int_tablas).ToString.Contains("nuevaProgramacion") Then
                    Dim str_inicio As String = dtr("inicio")
                    Dim duracion As Integer = dtr("duracion")
                    Dim ot As Integer = dtr("idot")
                    l_str_error = Programacion.f_dtt_generarProgramacion(str_inicio, duracion, ot, t_int_usuario, 1, p_int_reporte, web.f_str_licencia(True))
                End If
            Next
        Next l_int_tablas
        Return l_str_error
    End Function

    ''' <summary>Guardar los datos del checklist</summary>
    ''' <param name="t_dts_checklist"></param>
    ''' <param name="a_int_reporte"></param>
    ''' <param name="a_int_ot"></param>
    ''' <param name="t_int_usuario"></param>
    ''' <remarks></remarks>
    Private Sub s_str_guardarCheckList(ByVal t_dts_checklist As DataSet, ByVal a_int_reporte As Integer, ByVal a_int_ot As Integer, ByVal t_int_usuario As Integer)
        ' Saves the checklist answers for the work order's equipment. It first loads the
        ' equipment, the checklist id and the stored attribute rows into m_atributosActuales, then
        ' walks each child table of "checklist": the digits in the table name give the attribute
        ' id, and each row is saved through f_str_guardarListaChequeo until one returns an error.
        ' As a Sub it reports nothing to its caller.
        Dim l_int_NumeroGuardado As Integer, bln_Seleccion As Boolean, bln_texto As Boolean, l_str_seleccion As String, l_str_error As String = "", l_str_texto As String = ""
        ' The work order must exist, since Rows(0) throws when no row matches its id.
        Dim dtt_OtEquipo As DataTable = doc_documento_ot.f_dttdoc_documento_otes("id=" + a_int_ot.ToString, "", "id_equipo", web.f_str_empresaActual)
        Dim l_int_equipo As Integer = dtt_OtEquipo.Rows(0)("id_equipo")
        ' The first row of cat_pruebaCheckList.f_dtt_itemsListaALlenar gives the checklist id; an
        ' empty result throws here.
        Dim l_int_PruebaCheckList As Integer = cat_pruebaCheckList.f_dtt_itemsListaALlenar(a_int_ot).Rows(0)("id_lista")
        ' Loaded once per call and read by the save helpers, so their existence checks see the
        ' rows as they were before this checklist was saved.
        m_atributosActuales = equ_equipoAtributo.f_dttequ_equipoAtributos("[id_documento.ot]=" & a_int_ot & " and id_equipo=" & l_int_equipo,
                                                                       "", "id,id_atributo,id_equipo,equipoatributo,id_pruebachecklist,[id_documento.ot],id_opcionatributo", web.f_str_empresaActual)
        Dim l_str_tabla As String = ""
        For l_int_tablas As Integer = 0 To CInt(t_dts_checklist.Tables.Count - 1)
            If t_dts_checklist.Tables(l_int_tablas).TableName <> "checklist" Then
                If t_dts_checklist.Tables(l_int_tablas).Columns.Contains("checklist_Id") = True Then
                    For Each dtr As DataRow In t_dts_checklist.Tables(l_int_tablas).Rows
                        l_str_tabla = t_dts_checklist.Tables(l_int_tablas).ToString
                        ' The table name must contain "id"; f_int_obtenerId then joins all its
                        ' digits, e.g. "id_25" gives 25, used as the attribute id.
                        If l_str_tabla.Contains("id") And l_str_error = "" Then
                            l_int_NumeroGuardado = f_int_obtenerId(l_str_tabla)
                            bln_Seleccion = dtr.Table.Columns.Contains("seleccionados")
                            bln_texto = dtr.Table.Columns.Contains("texto")
                            l_str_seleccion = "0"
                            l_str_texto = ""
                            ' With a "seleccionados" column the row must also have "texto"; with
                            ' only "texto" the selection stays "0". Rows with neither column are
                            ' skipped.
                            If bln_Seleccion Then
                                l_str_seleccion = dtr("seleccionados")
                                l_str_texto = dtr("texto")
                                l_str_error = f_str_guardarListaChequeo(a_int_reporte, l_int_NumeroGuardado, l_int_equipo, a_int_ot, l_str_seleccion, l_str_texto, l_int_PruebaCheckList, t_int_usuario)
                            ElseIf bln_texto Then
                                l_str_texto = dtr("texto")
                                l_str_error = f_str_guardarListaChequeo(a_int_reporte, l_int_NumeroGuardado, l_int_equipo, a_int_ot, l_str_seleccion, l_str_texto, l_int_PruebaCheckList, t_int_usuario)
                            End If
                        End If
                    Next
                End If
            End If
        Next l_int_tablas
        ' The checklist is linked to the work order only when every answer saved without error,
        ' the checklist id is positive and no active link exists yet; after inserting the link the
        ' Sub returns.
        If l_str_error = "" AndAlso l_int_PruebaCheckList > 0 Then
            'si la lista de chequeo no está vacía puede guardar el listado en doc_documento_ot_pruebaCheckList
            Dim l_dtt_existeCheck As DataTable = doc_documento_ot_pruebaCheckList.f_dttdoc_documento_ot_pruebaCheckListes("[id_documento.ot] = " + a_int_ot.ToString + " and id_pruebaCheckList=" + l_int_PruebaCheckList.ToString + " and active=1", "", "id,id_pruebaCheckList,cat_pruebaCheckList_pruebaCheckList", web.f_str_empresaActual)
            If l_dtt_existeCheck.Rows.Count <= 0 Then
                Dim l_obj_checklistOt As New doc_documento_ot_pruebaCheckList(t_int_usuario)
                l_obj_checklistOt.a_int_id_documento_ot = a_int_ot
                l_obj_checklistOt.a_int_id_pruebaCheckList = l_int_PruebaCheckList
                l_obj_checklistOt.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                Return
            Else
                l_str_error += "<li>" + web.f_str_textoDesdeArchivoRecurso("res_mensajes", "listaCheckeoVacia") + "</li>"
            End If
            l_dtt_existeCheck = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Login for the app: replies "ok|userId|sessionId" with the ASP.NET session id,
    ''' "usuarioInvalido", "contrasenaInvalido", or an empty string for any other outcome.
    ''' </summary>
    <WebMethod(enableSession:=True)>
    Public Function f_str_validarUsuario(ByVal p_str_usuario As String, ByVal p_str_contrasena As String) As String
        Return (f_str_validarUsuarioContrasena(p_str_usuario, p_str_contrasena, False))
    End Function
    ''' <summary>
    ''' Lets the app check a stored session with its password; replies "ok|userId|session" or the
    ''' validator's failure text.
    ''' </summary>
    <WebMethod(enableSession:=True)>
    Public Function f_str_validarSesiones(ByVal p_str_sesion As String, ByVal p_str_contrasena As String) As String
        Return (f_str_validarSesion(p_str_sesion, p_str_contrasena))
    End Function
    ''' <summary>
    ''' No session state here. An empty date means first sync and is replaced by the sentinel date
    ''' literal that f_dts_datosIniciales tests; other text is converted to DateTime by VB using the
    ''' current culture, and unparsable text throws. The reply is "ok|" plus the DataSet XML with
    ''' CR-LF pairs removed; an unknown table name gives an empty DataSet.
    ''' </summary>
    <WebMethod()>
    Public Function f_str_datosGenerales(ByVal p_str_tabla As String, ByVal p_str_fecha As String, ByVal p_int_usuario As Integer) As String
        Dim l_dat_ultimaSyn As DateTime
        If p_str_fecha = "" Then
            l_dat_ultimaSyn = #1/1/1900#
        Else
            l_dat_ultimaSyn = p_str_fecha
        End If
        Return "ok|" + f_dts_datosIniciales(p_str_tabla, l_dat_ultimaSyn, p_int_usuario).GetXml.Replace(vbCrLf, "")
    End Function
    ''' <summary>
    ''' Passes the raw bytes and file name to f_str_adjuntarchivos, whose naming rules decide the
    ''' report and where the file is stored.
    ''' </summary>
    <WebMethod(enableSession:=True)>
    Public Function f_str_guardarArchivosAdjuntos(ByVal p_by_adjuntos() As Byte, ByVal p_str_archivoNombre As String) As String
        Return f_str_adjuntarchivos(p_by_adjuntos, p_str_archivoNombre)
    End Function

    <WebMethod(EnableSession:=True)>
    Public Function f_str_crearGastos(ByVal p_str_dsGasto As String) As String
        ' Creates expenses, their detail lines and detail-to-work-order links from the mobile XML
        ' after the session check. Three local tables collect mobile id, server id and message per
        ' created row; the reply is the fixed text "prueba" whatever happened, or "nosesion".
        Dim l_dts_enviada As New DataSet
        Dim l_dtt_gasto As New DataTable("gastos")
        l_dtt_gasto.Columns.Add("idmob")
        l_dtt_gasto.Columns.Add("idsamm")
        l_dtt_gasto.Columns.Add("mensaje")
        Dim l_dtt_detalleGasto As New DataTable("detalleGastos")
        l_dtt_detalleGasto.Columns.Add("idmob")
        l_dtt_detalleGasto.Columns.Add("idsamm")
        l_dtt_detalleGasto.Columns.Add("mensaje")
        Dim l_dtt_gastoOTDetalle As New DataTable("gasdocumentodettgasto")
        l_dtt_gastoOTDetalle.Columns.Add("idmob")
        l_dtt_gastoOTDetalle.Columns.Add("idsamm")
        l_dtt_gastoOTDetalle.Columns.Add("mensaje")
        ' Tables read: configuracion, gasto, detallegasto and documentootdetallegasto; detail rows
        ' are matched to their expense by idgasto equal to the expense's idmob, and links to
        ' details by iddetallegasto equal to the detail's idmob.
        l_dts_enviada = Miscelanea.ConvertXMLToDataSet(p_str_dsGasto)
        Dim l_str_sesion As String = ""
        Dim l_int_usuario As Integer = 0
        Dim l_str_mensajeError As String = ""
        Dim l_dtt_config As DataTable = l_dts_enviada.Tables("configuracion")
        l_str_sesion = f_str_validarSesion(l_dtt_config.Rows(0)("sesion"), l_dtt_config.Rows(0)("contrasena"))
        If l_str_sesion.Contains("ok") = True Then
            l_int_usuario = Integer.Parse(l_str_sesion.Split("|")(1))
            l_str_sesion = ""
        Else
            Return "nosesion"
        End If
        l_dtt_config = Nothing
        With l_dts_enviada
            If l_int_usuario > 0 Then
                For Each dtr_gasto As DataRow In .Tables("gasto").Rows
                    Dim l_obj_gasto As New gas_gasto(l_int_usuario)
                    l_obj_gasto.a_int_id_estadoTipoDocumento = dtr_gasto("idestadotipodocumento")
                    l_obj_gasto.a_str_gasto = dtr_gasto("tipogasto")
                    l_obj_gasto.a_str_concepto = dtr_gasto("concepto")
                    l_obj_gasto.a_dat_fecha_ff = dtr_gasto("fechaff")
                    l_obj_gasto.a_bol_consignado = False
                    l_obj_gasto.a_int_id_usuario_solicitante = dtr_gasto("idususariosolicitante")
                    ' valor has "." replaced by "," before CDbl, so it parses as a decimal only
                    ' under a comma-decimal culture, and is then rounded to three decimals.
                    l_obj_gasto.a_dbl_valor = Math.Round(CDbl(dtr_gasto("valor").ToString.Replace(".", ",")), 3)
                    l_obj_gasto.a_int_id_tipogasto = enu_tipoGasto.otroGasto
                    ' The insert is followed by an update that sets a_int_numero to the new id;
                    ' the update's text replaces the insert's in l_str_mensajeError.
                    l_str_mensajeError = l_obj_gasto.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
                    l_obj_gasto.a_int_numero = l_obj_gasto.a_int_id
                    l_str_mensajeError = l_obj_gasto.f_strActualizar(Nothing)
                    ' Rows.Add(value) appends a new row whose first column, idmob, gets Rows.Count
                    ' - 1, and returns it; the named field is then set on that row. Each of these
                    ' three statements therefore appends its own row, each with one field set.
                    l_dtt_gasto.Rows.Add(l_dtt_gasto.Rows.Count - 1)("idmob") = dtr_gasto("idmob")
                    l_dtt_gasto.Rows.Add(l_dtt_gasto.Rows.Count - 1)("idsamm") = l_obj_gasto.a_int_id
                    l_dtt_gasto.Rows.Add(l_dtt_gasto.Rows.Count - 1)("mensaje") = l_str_mensajeError
                    ' The filter is set on the shared DefaultView and copied with ToTable, so each
                    ' expense iterates only its own detail rows.
                    .Tables("detallegasto").DefaultView.RowFilter = "idgasto=" + dtr_gasto("idmob")
                    For Each l_dtr_detalleGasto In .Tables("detallegasto").DefaultView.ToTable.Rows
                        Dim l_obj_DetalleGasto As New gas_detalleGasto(l_int_usuario)
                        l_obj_DetalleGasto.a_str_detalleGasto = l_dtr_detalleGasto("detgasto")
                        l_obj_DetalleGasto.a_dat_fecha_ff = l_dtr_detalleGasto("fechaff")

                        l_obj_DetalleGasto.a_dbl_valor = Math.Round(CDbl(l_dtr_detalleGasto("valor").ToString.Replace(".", ",")), 3)
                        l_obj_DetalleGasto.a_dbl_cantidad = Math.Round(CDbl(l_dtr_detalleGasto("cantidad").ToString.Replace(".", ",")), 3)
                        l_obj_DetalleGasto.a_int_id_catalogo = l_dtr_detalleGasto("idcatalogo")
                        l_obj_DetalleGasto.a_int_id_gasto = l_obj_gasto.a_int_id
                        l_str_mensajeError = l_obj_DetalleGasto.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
                        l_dtt_detalleGasto.Rows.Add(l_dtt_detalleGasto.Rows.Count - 1)("idmob") = l_dtr_detalleGasto("idmob")
                        l_dtt_detalleGasto.Rows.Add(l_dtt_detalleGasto.Rows.Count - 1)("idsamm") = l_obj_DetalleGasto.a_int_id
                        l_dtt_detalleGasto.Rows.Add(l_dtt_detalleGasto.Rows.Count - 1)("mensaje") = l_str_mensajeError
                        ' Same pattern one level down: links are filtered by the detail's mobile
                        ' id and each gets the detail's new server id.
                        .Tables("documentootdetallegasto").DefaultView.RowFilter = "iddetallegasto=" + l_dtr_detalleGasto("idmob")
                        For Each dtr_gastoOTDetalle In .Tables("documentootdetallegasto").DefaultView.ToTable.Rows
                            Dim l_obj_gastoOtDetalle As New gas_documento_ot_detalleGasto(l_int_usuario)
                            l_obj_gastoOtDetalle.a_int_id_documento_ot = dtr_gastoOTDetalle("iddocumentoot")
                            l_obj_gastoOtDetalle.a_int_id_detalleGasto = l_obj_DetalleGasto.a_int_id
                            l_obj_gastoOtDetalle.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
                            l_dtt_gastoOTDetalle.Rows.Add(l_dtt_gastoOTDetalle.Rows.Count - 1)("idmob") = dtr_gastoOTDetalle("idmob")
                            l_dtt_gastoOTDetalle.Rows.Add(l_dtt_gastoOTDetalle.Rows.Count - 1)("idsamm") = l_obj_gastoOtDetalle.a_int_id
                            l_dtt_gastoOTDetalle.Rows.Add(l_dtt_gastoOTDetalle.Rows.Count - 1)("mensaje") = l_str_sesion
                        Next

                    Next

                Next
            End If
        End With
        Return "prueba"
    End Function
    <WebMethod()>
    Public Function f_byte_firma(ByVal Ruta() As String) As Byte()
        Try
            ' Returns the bytes of a file under the archivos folder named by the first path
            ' element. GetFullPath resolves ".." segments before the prefix test, so
            ' "x/../../web.config" resolves outside the folder and yields Nothing, as do a missing
            ' file and any exception.
            Dim l_str_base As String = Path.GetFullPath(Server.MapPath("../../archivos/"))
            ' The trailing separator keeps a sibling folder such as "archivos2" from passing the
            ' StartsWith test on the shared prefix.
            If Not l_str_base.EndsWith(Path.DirectorySeparatorChar.ToString) Then
                l_str_base += Path.DirectorySeparatorChar
            End If
            ' Only Ruta(0) is used; Path.Combine returns the second argument itself when it is
            ' rooted, which the prefix test then rejects unless it points inside the folder.
            Dim l_str_ruta As String = Path.GetFullPath(Path.Combine(l_str_base, Ruta(0)))
            If l_str_ruta.StartsWith(l_str_base, StringComparison.OrdinalIgnoreCase) Then
                Return My.Computer.FileSystem.ReadAllBytes(l_str_ruta)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
    <WebMethod(enableSession:=True)>
    Public Function f_str_crearReportefallas(ByVal p_str_dsReportefallas As String) As String
        ' Saves failure reports: after the same session check as the other uploads, the
        ' "reportefallas" table and the user id go to Reporte.f_dts_guardarFallas, whose result
        ' DataSet is returned as XML; a failed check replies "nosesion".
        Dim l_dts_enviada As DataSet = Miscelanea.ConvertXMLToDataSet(p_str_dsReportefallas)
        Dim l_str_sesion As String = ""
        Dim l_int_usuario As Integer = 0
        Dim l_dtt_config As DataTable = l_dts_enviada.Tables("configuracion")
        l_str_sesion = f_str_validarSesion(l_dtt_config.Rows(0)("sesion"), l_dtt_config.Rows(0)("contrasena"))
        If l_str_sesion.Contains("ok") = True Then
            l_int_usuario = l_str_sesion.Split("|")(1)
            l_str_sesion = ""
        Else
            Return ("nosesion")
        End If

        l_dtt_config = Nothing
        Return Reporte.f_dts_guardarFallas(l_dts_enviada.Tables("reportefallas"), l_int_usuario).GetXml
    End Function
    ''' <summary>
    ''' llena las ots de los reportes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_dtt_consultaOt(ByRef p_dtt As DataTable)
        ' Resolves work-order codes in the ByRef table's "ot" column to document ids, adding idot
        ' and mensaje columns. Codes take the form prefix-number; rows without "-" get idot 0 and
        ' a format message at once.
        p_dtt.Columns.Add("idot")
        p_dtt.Columns.Add("mensaje")
        Dim l_str_where As String = ""
        For Each dtr As DataRow In p_dtt.Rows
            If dtr("ot").ToString.Contains("-") Then
                ' Each code adds one OR clause with quotes doubled, e.g. "ab-123" gives "or
                ' (documento_numero='123' and prefijo like'%AB%') ". Only the parts before the
                ' first dash and between the first and second dash are used.
                l_str_where = l_str_where + "or (documento_numero='" & Replace(dtr("ot").ToString.Split("-")(1), "'", "''") & "' and prefijo like'%" + Replace(dtr("ot").ToString.Split("-")(0).ToUpper, "'", "''") + "%') "
            Else
                dtr("mensaje") = "numero de ot formato incorrecto"
                dtr("idot") = 0
            End If
        Next
        If l_str_where <> "" Then
            ' Removing the first two characters drops the leading "or", so the clauses join into
            ' one condition; matching active documents are then fetched once for all rows.
            l_str_where = l_str_where.Remove(0, 2)
            Dim l_dtv_data As DataView = doc_documento.f_dttdoc_documentos(l_str_where + " and active=1 ", "", "id,documento_numero,prefijo", "").DefaultView
            For Each dtr As DataRow In p_dtt.Rows
                If dtr("ot").ToString.Contains("-") Then
                    ' The broad LIKE match is narrowed per row by equality on number and prefix in
                    ' the view, using the prefix as typed rather than upper-cased; rows with no
                    ' match get idot 0.
                    l_dtv_data.RowFilter = " documento_numero='" & dtr("ot").ToString.Split("-")(1) & "' and prefijo='" & dtr("ot").ToString.Split("-")(0) & "'"
                    If l_dtv_data.ToTable.Rows.Count > 0 Then
                        dtr("idot") = l_dtv_data.ToTable.Rows(0)("id")
                    Else
                        dtr("idot") = 0
                    End If
                End If
            Next
            l_dtv_data = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Checks user and password through the user component with the default company and the ASP.NET
    ''' session id. With p_bol_validar False, a valid pair gives "ok|userId|sessionId". With True, a
    ''' valid pair falls to the else branch and yields an empty string, which f_str_validarSesion
    ''' treats as success. A user id of 0 gives "usuarioInvalido", a known user with session id 0
    ''' gives "contrasenaInvalido", anything else an empty string.
    ''' </summary>
    Private Function f_str_validarUsuarioContrasena(ByVal p_str_usuario As String, ByVal p_str_contrasena As String, ByVal p_bol_validar As Boolean) As String
        Dim l_str_resultado As String = ""
        Dim l_est_variables As est_VariablesAutenticacion
        l_est_variables = t_obj_usuario.f_est_validarUsuario(p_str_usuario, p_str_contrasena.ToString, Aplicacion.f_str_EmpresaPorDefecto, Session.SessionID)

        'Si la validación es correcta 
        If p_bol_validar = False And l_str_resultado = "" And l_est_variables.int_id_usuario > 0 And l_est_variables.int_id_sesion > 0 Then
            l_str_resultado = "ok|" + l_est_variables.int_id_usuario.ToString + "|" + Session.SessionID
            Return l_str_resultado
        Else
            If l_est_variables.int_id_usuario = 0 Then
                l_str_resultado = "usuarioInvalido"
            ElseIf l_est_variables.int_id_usuario > 0 And l_est_variables.int_id_sesion = 0 Then
                l_str_resultado = "contrasenaInvalido"
            End If
            Return l_str_resultado
        End If

    End Function
    ''' <summary>
    ''' Saves one checklist answer for an attribute. If m_atributosActuales has a row for the
    ''' attribute with an id, that record (or a fresh one when its id is "0") is filled; otherwise a
    ''' new one is built. A selection containing "," goes to f_str_guardarMultipleSeleccion,
    ''' anything else is saved through f_strInsertar.
    ''' </summary>
    Private Function f_str_guardarListaChequeo(ByVal p_int_rep As Integer, ByVal p_int_idAtributo As Integer, ByVal p_int_equipo As Integer,
                                               ByVal p_int_ot As Integer, ByVal p_int_seleccionUnica As String, ByVal p_str_texto As String, p_int_id_checklist As Integer, ByVal p_int_id_usuario As Integer) As String
        Dim l_obj_listaChequeo As equ_equipoAtributo
        Dim l_str_resultado As String = ""
        Dim l_dtt_validarExistencia As DataTable = New DataView(m_atributosActuales, "id_atributo=" & p_int_idAtributo, "",
                                                                DataViewRowState.CurrentRows).ToTable()
        If l_dtt_validarExistencia.Rows.Count > 0 Then
            ' A stored row with an empty id saves nothing and the method returns an empty string.
            If Not String.IsNullOrEmpty(l_dtt_validarExistencia.Rows(0).Item("id")) Then
                l_obj_listaChequeo = New equ_equipoAtributo(p_int_id_usuario)
                If Not String.IsNullOrEmpty(l_dtt_validarExistencia.Rows(0).Item("id")) AndAlso l_dtt_validarExistencia.Rows(0).Item("id") <> "0" Then l_obj_listaChequeo = New equ_equipoAtributo(l_dtt_validarExistencia.Rows(0).Item("id"), p_int_id_usuario)
                l_obj_listaChequeo.a_int_id_atributo = p_int_idAtributo
                l_obj_listaChequeo.a_int_id_equipo = p_int_equipo
                l_obj_listaChequeo.a_int_id_documento_ot = p_int_ot
                l_obj_listaChequeo.a_int_id_reporteTecnico = p_int_rep
                l_obj_listaChequeo.a_int_id_pruebaCheckList = p_int_id_checklist
                If p_str_texto <> "" Then l_obj_listaChequeo.a_str_equipoAtributo = p_str_texto
                ' A non-empty selection sets the option id, or 0 when it is not numeric, so "1,2"
                ' sets 0 before the multiple-choice branch takes over.
                If p_int_seleccionUnica <> "" Then l_obj_listaChequeo.a_int_id_opcionAtributo = IIf(IsNumeric(p_int_seleccionUnica), p_int_seleccionUnica, 0)
                If p_int_seleccionUnica.Contains(",") Then
                    l_str_resultado += f_str_guardarMultipleSeleccion(p_int_seleccionUnica, p_int_idAtributo, p_int_equipo, p_int_ot, p_int_rep,
                                                                      l_obj_listaChequeo, p_int_id_checklist, p_int_id_usuario)
                Else
                    l_str_resultado += l_obj_listaChequeo.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
                End If

            End If
        Else
            'Simple asignar oversobrecarga
            l_obj_listaChequeo = New equ_equipoAtributo(p_int_id_usuario)
            l_obj_listaChequeo.a_int_id_atributo = p_int_idAtributo
            l_obj_listaChequeo.a_int_id_equipo = p_int_equipo
            l_obj_listaChequeo.a_int_id_reporteTecnico = p_int_rep
            l_obj_listaChequeo.a_int_id_documento_ot = p_int_ot
            l_obj_listaChequeo.a_int_id_pruebaCheckList = p_int_id_checklist
            If p_str_texto <> "" Then l_obj_listaChequeo.a_str_equipoAtributo = p_str_texto
            ' Here the test is against "0" instead of empty: the default "0" leaves the option
            ' unset, while an empty selection sets 0 because IsNumeric("") is false.
            If p_int_seleccionUnica <> "0" Then l_obj_listaChequeo.a_int_id_opcionAtributo = IIf(IsNumeric(p_int_seleccionUnica), p_int_seleccionUnica, 0)
            If p_int_seleccionUnica.Contains(",") Then
                l_str_resultado += f_str_guardarMultipleSeleccion(p_int_seleccionUnica, p_int_idAtributo, p_int_equipo, p_int_ot, p_int_rep,
                                                                  l_obj_listaChequeo, p_int_id_checklist, p_int_id_usuario)
            Else
                l_str_resultado += l_obj_listaChequeo.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
            End If

        End If
        Return l_str_resultado
    End Function
    ''' <summary>
    ''' Saves a multiple-choice answer. The first character of p_str_ids is dropped and the rest
    ''' split on commas; each option already stored for this attribute and checklist is reloaded and
    ''' updated, and each new one is inserted with the shared text.
    ''' </summary>
    Private Function f_str_guardarMultipleSeleccion(ByVal p_str_ids As String, ByVal p_int_idAtributo As Integer, ByVal p_int_equipo As Integer,
                                                    ByVal p_int_ot As Integer, ByVal p_int_reporte As Integer,
                                                    ByVal p_obj_equipo As equ_equipoAtributo, ByVal p_int_id_checklist As Integer, ByVal p_int_id_usuario As Integer) As String
        Dim l_arr_atributos As New ArrayList
        Dim l_obj_listaChequeo As equ_equipoAtributo
        Dim l_str_error As String = ""
        Dim l_dtt_validarExistencia As DataTable = New DataView(m_atributosActuales, "id_atributo=" & p_int_idAtributo & "and id_pruebachecklist=" & p_int_id_checklist, "",
                                                                DataViewRowState.CurrentRows).ToTable()
        ' The list is expected to start with a separator: ",4,7" becomes "4,7" and yields options
        ' 4 and 7.
        p_str_ids = p_str_ids.Substring(1, p_str_ids.Length - 1)
        Dim l_arr_valores As String() = p_str_ids.Split(",")
        For Each val As String In l_arr_valores
            If l_dtt_validarExistencia.Select(" id_opcionatributo='" & val & "' ").Length > 0 Then
                l_obj_listaChequeo = New equ_equipoAtributo(l_dtt_validarExistencia.Select(" id_opcionatributo='" & val & "' ")(0)("id"), p_int_id_usuario)
                l_obj_listaChequeo.a_str_equipoAtributo = p_obj_equipo.a_str_equipoAtributo

                ' An active stored option is switched off only when it equals the whole remaining
                ' list, which can happen only for a single option: ",4" turns an active 4 off,
                ' while ",4,7" re-saves stored options without deactivating them.
                If l_obj_listaChequeo.a_bol_active = True AndAlso l_obj_listaChequeo.a_int_id_opcionAtributo = p_str_ids Then
                    l_obj_listaChequeo.a_bol_active = False
                End If
                l_obj_listaChequeo.f_strActualizar(Nothing)
            Else
                ' p_str_ids is empty only when the original text was one character long, in which
                ' case nothing new is inserted.
                If p_str_ids <> "" Then
                    l_obj_listaChequeo = New equ_equipoAtributo(p_int_id_usuario)
                    l_obj_listaChequeo.a_int_id_atributo = p_int_idAtributo
                    l_obj_listaChequeo.a_int_id_equipo = p_int_equipo
                    l_obj_listaChequeo.a_int_id_opcionAtributo = val
                    l_obj_listaChequeo.a_int_id_documento_ot = p_int_ot
                    l_obj_listaChequeo.a_int_id_reporteTecnico = p_int_reporte
                    l_obj_listaChequeo.a_str_equipoAtributo = p_obj_equipo.a_str_equipoAtributo
                    l_obj_listaChequeo.a_int_id_pruebaCheckList = p_int_id_checklist
                    l_str_error += l_obj_listaChequeo.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
                End If
            End If
        Next
        Return l_str_error
    End Function
    ''' <summary>
    ''' Joins every run of digits in the name, e.g. "id12x3" gives 123; a name with no digits leaves
    ''' an empty string, which Convert.ToInt32 rejects with a FormatException, and more than ten
    ''' digits overflow.
    ''' </summary>
    Private Function f_int_obtenerId(ByVal a_str_tabla As String) As Integer
        Dim l_str_obtenerNum As String = String.Empty
        Dim l_coleccion As MatchCollection = Regex.Matches(a_str_tabla, "\d+")
        For Each match As Match In l_coleccion
            l_str_obtenerNum += match.ToString
        Next
        Return Convert.ToInt32(l_str_obtenerNum)
    End Function
    ''' <summary>
    ''' Validates an existing session: the seg_sesion row with that session text (quotes doubled)
    ''' supplies the user who created it and, through a subquery, the user name; that name and the
    ''' given password are then rechecked. An empty check result means success and yields
    ''' "ok|&lt;id_usuario_creo&gt;|&lt;session&gt;"; no matching row yields an empty string, a
    ''' wrong password "contrasenaInvalido".
    ''' </summary>
    Private Function f_str_validarSesion(ByVal p_str_sesion As String, ByVal p_str_contrasena As String) As String
        Dim l_str_resultado As String = ""
        Dim l_dts_dataSesion As New DataSet
        Dim l_dtt_views As DataTable = seg_sesion.f_dttseg_sesiones("sesion='" + Replace(p_str_sesion, "'", "''") + "' ", "", "  id_usuario_creo,( select seg.usuario from seg_usuario seg" +
                                                                    " where seg.id=view_seg_sesion.id_usuario_creo) as 'usuario'", web.f_str_empresaActual)
        If l_dtt_views.Rows.Count > 0 Then
            l_str_resultado = f_str_validarUsuarioContrasena(l_dtt_views.Rows(0)("usuario"), p_str_contrasena, True)
            If l_str_resultado = "" Then
                Return "ok|" & l_dtt_views.Rows(0)("id_usuario_creo") & "|" & p_str_sesion
            End If
        End If
        Return l_str_resultado
    End Function
    ''' <summary>
    ''' Builds the download for one table name and user. Many cases join through ort_programacion to
    ''' keep rows tied to the user's schedules, and several also exclude documents in states CER or
    ''' CAN. On first sync, marked by the sentinel date, most cases limit rows to active ones with a
    ''' schedule start within seven days before or after now; later syncs take rows changed since
    ''' the last sync. Each result is a copy, and where a rename follows it takes the requested
    ''' name.
    ''' </summary>
    Private Function f_dts_datosIniciales(ByVal p_str_tabla As String, ByVal p_dat_ultimaSyn As DateTime, ByVal p_int_usuario As Integer) As DataSet
        Dim l_dts_respuesta As New DataSet
        Select Case p_str_tabla
            ' Reports of the user's active schedules. First sync: schedules starting within the
            ' ±7-day window and active reports; later: reports whose schedule or report row
            ' changed at or after the last sync, with no active filter on the report.
            Case "ort_reportetecnico"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" ort_reportetecnico inner join ort_programacion on " +
                                                                    "ort_reportetecnico.id = ort_programacion .id_reportetecnico and ort_programacion.active=1 and ort_reportetecnico.id>0 inner join [doc_documento] on" +
                                                                    " ort_programacion .[id_documento.ot]= [doc_documento].id and doc_documento.active=1" +
                                                                    " inner join [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                    " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN') ",
                                                                       " distinct ort_reportetecnico.id as'idsamm',ort_reportetecnico.fechaCreacion,ort_reportetecnico.fechamodificacion" +
                                                                        ",ort_reportetecnico.active,ort_reportetecnico.numero,ort_reportetecnico.trabajos,ort_reportetecnico.id_gasto  ",
                                                                     "  ort_programacion.id_usuario= " + p_int_usuario.ToString + " and ( " &
                                                                     IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh> " + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                                    " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ort_reportetecnico.active=1",
                                                                     " ort_programacion.fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                     " or ort_reportetecnico.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)) & ")  ").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "ort_reportetecnico"
            ' Schedule rows of the user; the inner join keeps only active documents in open
            ' states. First sync uses the ±7-day window and active schedules, later syncs any
            ' schedule of the user modified at or after the last sync.
            Case "ort_programacion"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" ort_programacion " +
                                                                    " inner join [doc_documento] on" +
                                                                    " ort_programacion .[id_documento.ot]= [doc_documento].id and doc_documento.active=1 and ort_programacion .id>0" +
                                                                    " inner join [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                    " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN') ",
                                                                       "  distinct  ort_programacion.id as'idsamm',ort_programacion.fechaCreacion,ort_programacion.fechamodificacion" +
                                                                    ",ort_programacion.active,ort_programacion.[id_catalogo.actividad] as'id_catalogo.actividad',ort_programacion.id_reportetecnico" +
                                                                    ",ort_programacion.[id_documento.ot] as 'id_documento.ot',ort_programacion.id_tipoprogramacion,ort_programacion.desde_fh" +
                                                                    ",ort_programacion.duracion,ort_programacion.id_usuario,ort_programacion.programacion" +
                                                                    ",ort_programacion.comentario,ort_programacion.id_programacion ",
                                                                    "  ort_programacion.id_usuario=" + p_int_usuario.ToString + " and ( " &
                                                                    IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh> " + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                                   " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ort_programacion.active=1",
                                                                    "ort_programacion.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + " and ort_programacion.id>0") &
                                                                      "      ) ").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "ort_programacion"
            ' Three catalog tables, not renamed: the activity catalog with estimated duration as
            ' "duracion", cat_catalogo.otro with cost and rental period, and the base catalog
            ' limited to ids present in either. First sync adds active = 1; both forms require
            ' fechamodificacion at or after the given date.
            Case "cat_catalogo"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("[cat_catalogo.actividad]",
                                                                   "id as 'idsamm',fechaCreacion,fechamodificacion,active,[catalogo.actividad] as 'catalogo.actividad',duracionestimada as 'duracion'",
                                                                   IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "active =1 and ", "") &
                                                                   " fechamodificacion>=" & Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) & "  and id > 0").Copy())

                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("[cat_catalogo.otro]",
                                                                   "id as 'idsamm',fechaCreacion,fechamodificacion,active,[catalogo.otro] as 'catalogo.otro',costo,periodoalquiler",
                                                                   IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "active =1 and ", "") &
                                                                   " fechamodificacion>=" & Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) & "  and id > 0").Copy())
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("[cat_catalogo]",
                                                                   "id as 'idsamm',fechaCreacion,fechamodificacion,active,catalogo,catalogo_codigo,codigoinventario,precioventa",
                                                                   IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "active =1 and ", "") &
                                                                   " fechamodificacion>=" & Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) & "  and id > 0 and  (id in (select id from [cat_catalogo.actividad]  ) or id in (select id from [cat_catalogo.otro]  ) )").Copy())

            ' Work-order details joined to document, active branch, open state and the user's
            ' active schedules; exposes the document prefix and documento_numero as "numero" plus
            ' the branch's id_tercero. Later syncs take rows whose schedule or work order changed.
            Case "doc_documento.ot"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" [doc_documento.ot]" +
                                                                    " inner  join doc_documento on [doc_documento.ot].id=doc_documento.id and doc_documento.id>0" +
                                                                    " inner join ter_sucursal on ter_sucursal.id=[doc_documento.ot].id_sucursal and ter_sucursal.active=1 inner join " +
                                                                    " [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN')" +
                                                                    " inner join ort_programacion on [doc_documento.ot].id=ort_programacion.[id_documento.ot]" +
                                                                    " and ort_programacion.active=1 and ort_programacion.id>0 ",
                                                                       "  distinct [doc_documento.ot].id as 'idsamm',[doc_documento.ot].fechaCreacion" +
                                                                    ",[doc_documento.ot].fechamodificacion,[doc_documento.ot].active,[doc_documento.ot].motivoservicio" +
                                                                    ",[doc_documento.ot].trabajos,[doc_documento.ot].recomendaciones,[doc_documento.ot].telefono" +
                                                                    ",[doc_documento.ot].direccionubicacion,[doc_documento.ot].compromisos,[doc_documento.ot].diagnosticoinicial" +
                                                                    ",[doc_documento.ot].email,doc_documento.prefijo as 'prefijo'" +
                                                                    ",doc_documento.documento_numero as'numero',id_equipo,[doc_documento.ot].id_zona,[doc_documento.ot].id_sucursal" +
                                                                    ",ter_sucursal.id_tercero as 'id_tercero',[doc_documento.ot].id_tiposervicio",
                                                                    " ort_programacion.id_usuario= " + p_int_usuario.ToString + " and (" &
                                                                    IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                            " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and [doc_documento.ot].active=1 and  [doc_documento.ot].id>0",
                                                                        "   (ort_programacion.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                            " or   [doc_documento.ot].fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + " ) and [doc_documento.ot].id>0") &
                                                                            ")").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "doc_documento.ot"
            ' Equipment of the user's scheduled open work orders, with last reading as
            ' "ultimalectura" and the current hour meter; a second table of equipment catalog
            ' entries follows in the same case.
            Case "equ_equipo"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("equ_equipo inner join [doc_documento.ot] on" +
                                                                    " [doc_documento.ot].id_equipo=equ_equipo.id and equ_equipo.id>0 inner  join doc_documento on [doc_documento.ot].id=doc_documento.id and doc_documento.id>0 " +
                                                                    " inner join ter_sucursal on ter_sucursal.id=[doc_documento.ot].id_sucursal and ter_sucursal.active=1 " +
                                                                    " inner join  [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                    " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN')" +
                                                                    " inner join ort_programacion on [doc_documento.ot].id=ort_programacion.[id_documento.ot]" +
                                                                    " and ort_programacion.active=1 and ort_programacion.id>0",
                                                                       " distinct equ_equipo.id as 'idsamm',equ_equipo.[id_catalogo.equipo],equ_equipo.fechacreacion" +
                                                                       ",equ_equipo.fechamodificacion,equ_equipo.active" +
                                                                       ",equ_equipo.equipo,equ_equipo.equipo_codigo" +
                                                                       ",equ_equipo.equipo_serial,equ_equipo.nombrecontacto,equ_equipo.telefonocontacto,equ_equipo.ubicacion" +
                                                                       ",equ_equipo.ultimalectura_fh as 'ultimalectura',equ_equipo.horometroactual,equ_equipo.id_tercero" +
                                                                       ",equ_equipo.id_sucursal,equ_equipo.id_zona ",
                                                                    "ort_programacion.id_usuario= " + p_int_usuario.ToString + "  and (" &
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh> " + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and [equ_equipo].active=1",
                                                                       "   ort_programacion.fechamodificacion>= " + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                       " or   [doc_documento.ot].fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)) &
                                                                        ") ").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "equ_equipo"

                ' The first bracketed condition always applies the ±7-day window, whatever the
                ' sync date; it is ORed with a first-sync clause covering any active schedule of
                ' the user, or with a changed-since clause, so the first sync returns catalog
                ' entries for all the user's active schedules.
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" [cat_catalogo.equipo] " +
                                                                   " inner join equ_equipo equi on equi.[id_catalogo.equipo]=[cat_catalogo.equipo].id" +
                                                                   " inner join [doc_documento.ot] ot  on ot.id_equipo=equi.id" +
                                                                   " inner join ort_programacion pro on ot.id=pro.[id_documento.ot]" +
                                                                   " inner join [cat_catalogo] cat on [cat_catalogo.equipo].id=cat.id",
                                                                   " distinct [cat_catalogo.equipo].id as 'idsamm',[cat_catalogo.equipo].fechacreacion" +
                                                                   ",[cat_catalogo.equipo].fechaModificacion,[cat_catalogo.equipo].active" +
                                                                   ",[cat_catalogo.equipo].[catalogo.equipo],cat.id_familia  ", _
                                                                  "(pro.id_usuario = " + p_int_usuario.ToString + " and pro.active=1 and equi.active=1 and pro.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                  " and pro.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ot.active=1 and [cat_catalogo.equipo].active=1" +
                                                                   " and [cat_catalogo.equipo].id>0)" &
                                                                   IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0,
                                                                       " or ( pro.id_usuario = " + p_int_usuario.ToString + "and equi.active=1 and pro.active=1" +
                                                                       " and pro.id>0 and [cat_catalogo.equipo].active=1 and [cat_catalogo.equipo].id>0 )   ",
                                                                   "or ( pro.id_usuario = " + p_int_usuario.ToString + " and pro.active=1 and equi.active=1 and  ( pro.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) _
                                                                       + " or [cat_catalogo.equipo].fechamodificacion>" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + ") and [cat_catalogo.equipo].id>0)")).Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "cat_catalogo.equipo"

            ' Expense tables are sent only on later syncs, and only inactive rows (active = 0)
            ' changed strictly after the last sync; on first sync the DataSet stays empty.
            Case "gas_gastos"
                If DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) > 0 Then
                    l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("gas_gasto",
                                                                       "  distinct  id as 'idsamm',fechaCreacion,fechaModificacion,active",
                                                                       "id_usuario_solicitante=" + p_int_usuario.ToString + "and fechaModificacion> " + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + " and active = 0").Copy())
                End If
            ' Inactive detail lines of the user's expenses whose own modification date is after
            ' the last sync.
            Case "gas_detallegastos"
                If DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) > 0 Then
                    l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("gas_detalleGasto",
                                                                       "  distinct id as 'idsamm',fechacreacion,fechamodificacion,active",
                                                                       " id in( select dett.id from gas_detallegasto dett" +
                                                                       " inner join gas_gasto gas on gas.id=dett.id_gasto where dett.active=0" +
                                                                       " and gas.id_usuario_solicitante=" + p_int_usuario.ToString + " and dett.fechaModificacion>" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + ")").Copy())
                End If
            ' Inactive detail-to-work-order links whose detail belongs to an expense of the user
            ' modified after the last sync; the expense's date is tested, not the link's.
            Case "gas_documentodetalle"
                If DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) > 0 Then
                    l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("[gas_documento.ot_detalleGasto]",
                                                                       "  distinct id as 'idsamm',fechacreacion,fechamodificacion,active",
                                                                       "active=0 and id_detallegasto in( select dett.id from gas_detallegasto dett" +
                                                                       " inner join gas_gasto gas on gas.id= dett.id_gasto where gas.id_usuario_solicitante=" + p_int_usuario.ToString + " and gas.fechamodificacion> " + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + ")").Copy())
                End If
            ' ter_tercero rows owning branches of the user's scheduled, open, active work orders;
            ' later syncs take rows where the schedule or the ter_tercero row changed.
            Case "ter_tercero"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("ter_tercero inner join ter_sucursal on " +
                                                                   " ter_sucursal.id_tercero=ter_tercero .id and ter_tercero .id>0" +
                                                                   " inner join[doc_documento.ot] on " +
                                                                   "  ter_sucursal.id=[doc_documento.ot].id_sucursal and ter_sucursal.active=1" +
                                                                   " inner  join doc_documento on [doc_documento.ot].id=doc_documento.id and doc_documento.id>0  " +
                                                                   " and [doc_documento.ot].active=1 and [doc_documento.ot].id>0" +
                                                                   " inner join  [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                   " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN')" +
                                                                   " inner join ort_programacion on [doc_documento.ot].id=ort_programacion.[id_documento.ot]" +
                                                                   " and ort_programacion.active=1 and ort_programacion.id>0",
                                                                "distinct ter_tercero.id as 'idsamm',ter_tercero.fechacreacion,ter_tercero.fechamodificacion,ter_tercero.active" +
                                                                   ",ter_tercero.tercero,ter_tercero.tercero_codigo" +
                                                                   ",ter_tercero.tercero_nit" +
                                                                   ",ter_tercero.direccion,ter_tercero.contacto,ter_tercero.telefono,ter_tercero.representante" +
                                                                   ",ter_tercero.escliente,ter_tercero.esproveedor,ter_tercero.estransportador" +
                                                                   ",ter_tercero.esfabricante,ter_tercero.esempresapropia,ter_tercero.esprospecto" +
                                                                   ",ter_tercero.id_estadotercero",
                                                                   "ort_programacion.id_usuario= " + p_int_usuario.ToString + "  and(" &
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh> " + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and [ter_tercero].active=1",
                                                                        "  ort_programacion.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                       "  or  [ter_tercero].fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)) &
                                                                   ")").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "ter_tercero"
            ' Branches of the user's scheduled open work orders; in the incremental form the
            ' branch date test is strict (>) while the schedule test is inclusive (>=).
            Case "ter_sucursal"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" ter_sucursal" +
                                                                   " inner join[doc_documento.ot] on " +
                                                                   "  ter_sucursal.id=[doc_documento.ot].id_sucursal and ter_sucursal.id>0" +
                                                                   " inner  join doc_documento on [doc_documento.ot].id=doc_documento.id and doc_documento.id>0  " +
                                                                   " and [doc_documento.ot].active=1 and [doc_documento.ot].id>0" +
                                                                   " inner join  [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                   " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN')" +
                                                                   " inner join ort_programacion on [doc_documento.ot].id=ort_programacion.[id_documento.ot]" +
                                                                   " and ort_programacion.active=1 and ort_programacion.id>0 ",
                                                                   " distinct ter_sucursal.id as 'idsamm',ter_sucursal.fechacreacion,ter_sucursal.fechamodificacion,ter_sucursal.active" +
                                                                    ",ter_sucursal.sucursal,ter_sucursal.sucursal_codigo" +
                                                                    ",ter_sucursal.contacto,ter_sucursal.telefono,ter_sucursal.email" +
                                                                    ",ter_sucursal.direccion,ter_sucursal.paraventa" +
                                                                    ",ter_sucursal.parasoporte,ter_sucursal.paraalquiler,ter_sucursal.id_tercero" +
                                                                    ",ter_sucursal.id_zona,ter_sucursal.id_sucursal ",
                                                                   " ort_programacion.id_usuario= " + p_int_usuario.ToString + "  and (" &
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and [ter_sucursal].active=1",
                                                                       " ort_programacion.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                       "  or [ter_sucursal].fechamodificacion > " + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)) &
                                                                        ")").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "ter_sucursal"
            ' Expense types filtered only by date and active = 1, with no user scope; the table
            ' keeps the name given by gas_tipoGasto.f_dttgas_tipoGastos.
            Case "gas_tipogastos"
                l_dts_respuesta.Tables.Add(gas_tipoGasto.f_dttgas_tipoGastos("fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + " and active =1 and id > 0", "", "", "").Copy())

            ' Documents linked to the user's active schedules in open states; later syncs test
            ' only the document's own modification date, strictly after the last sync.
            Case "doc_documento"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("doc_documento" +
                                                                        " inner join " +
                                                                        " [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                        " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN') inner join ort_programacion on" +
                                                                        " [doc_documento].id=ort_programacion.[id_documento.ot]" +
                                                                        " and ort_programacion.active=1 and ort_programacion.id>0 and doc_documento .id>0",
                                                                       "distinct doc_documento.id as idsamm,doc_documento.fechaCreacion,doc_documento.fechaModificacion" +
                                                                       ",doc_documento.active,doc_documento.documento" +
                                                                       ",doc_documento.documento_codigo,doc_documento.documento_numero" +
                                                                       ",doc_documento.prefijo,doc_documento.subtotal,doc_documento.total" +
                                                                       ",doc_documento.costo,doc_documento.fecha_fh,doc_documento.fechaSugerida_fh" +
                                                                       ",doc_documento.fechaCierre_ff,doc_documento.fechaLimite_fh" +
                                                                       ",doc_documento.id_subtipoDocumento",
                                                                       "ort_programacion.id_usuario= " + p_int_usuario.ToString + "  and (" &
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh> " + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                            " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and doc_documento.active=1 ",
                                                                       "doc_documento.fechamodificacion >" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)) &
                                                                       ")").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "doc_documento"
            ' Item lines of those documents, with planned and executed quantities and unit values,
            ' warehouse, cost center and parent item.
            Case "doc_itemdocumento"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" doc_itemdocumento" +
                                                                        " inner join doc_documento on doc_documento.id=doc_itemdocumento.id_documento and doc_itemdocumento.id>0" +
                                                                        " and doc_documento.id>0 and doc_documento.active=1 inner join " +
                                                                        " [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                        " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN') inner join ort_programacion on" +
                                                                        " [doc_documento].id=ort_programacion.[id_documento.ot]" +
                                                                        " and ort_programacion.active=1 and ort_programacion.id>0 and doc_documento .id>0 ",
                                                                       "distinct doc_itemdocumento.id as 'idsamm',doc_itemdocumento.fechaCreacion" +
                                                                        ",doc_itemdocumento.fechaModificacion,doc_itemdocumento.active,doc_itemdocumento.itemDocumento" +
                                                                        ",doc_itemdocumento.itemDocumento_codigo,doc_itemdocumento.detalle" +
                                                                        ",doc_itemdocumento.cantidadPlaneado,doc_itemdocumento.cantidadEjecutado" +
                                                                        ",doc_itemdocumento.valorUnitarioPlaneado,doc_itemdocumento.valorUnitarioEjecutado" +
                                                                        ",doc_itemdocumento.afectoInventario,doc_itemdocumento.id_documento" +
                                                                        ",doc_itemdocumento.id_itemDocumento,doc_itemdocumento.id_centroCosto" +
                                                                        ",doc_itemdocumento.id_catalogo,doc_itemdocumento.id_bodega,doc_itemdocumento.id_incoterm" +
                                                                        ",doc_itemdocumento.id_itemDocumento_superior",
                                                                       "ort_programacion.id_usuario= " + p_int_usuario.ToString + "  and (" &
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, "ort_programacion.desde_fh> " + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and doc_itemdocumento.active=1",
                                                                       "  ort_programacion.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                       "  or   doc_itemdocumento.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)) &
                                                                       ")").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "doc_itemdocumento"

            ' Requests joined through doc_documento.id_documento, so documents pointing at the
            ' request; the request text is returned as "documento_solicitud".
            Case "doc_documento.solicitud"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("[doc_documento.solicitud] inner join doc_documento on " +
                                                                    "doc_documento.id_documento=[doc_documento.solicitud].id and doc_documento.id_documento>0" +
                                                                    " and doc_documento.id>0 and doc_documento.active=1" +
                                                                    "  inner join  [doc_estadoTipoDocumento] on [doc_estadoTipoDocumento].id=doc_documento.id_estadotipodocumento" +
                                                                    " and [doc_estadoTipoDocumento].[estadoTipoDocumento_codigo]  not in ('CER','CAN') " +
                                                                    " inner join ort_programacion on [doc_documento].id=ort_programacion.[id_documento.ot]" +
                                                                    " and ort_programacion.active=1 and ort_programacion.id>0 and doc_documento .id>0",
                                                                       "distinct [doc_documento.solicitud].id as 'idsamm',[doc_documento.solicitud].fechaCreacion" +
                                                                        ",[doc_documento.solicitud].fechaModificacion,[doc_documento.solicitud].active" +
                                                                        ",[doc_documento.solicitud].[documento.solicitud] as 'documento_solicitud'" +
                                                                        ",[doc_documento.solicitud].email,[doc_documento.solicitud].telefono" +
                                                                        ",[doc_documento.solicitud].solicitante" +
                                                                        ",[doc_documento.solicitud].motivoServicio,[doc_documento.solicitud].id_departamentoSolicitud" +
                                                                        ",[doc_documento.solicitud].id_medioSolicitud" +
                                                                        ",[doc_documento.solicitud].id_equipo,[doc_documento.solicitud].id_sucursal" +
                                                                        ",[doc_documento.solicitud].id_zona,[doc_documento.solicitud].cargo,[doc_documento.solicitud].direccion",
                                                                       "ort_programacion.id_usuario= " + p_int_usuario.ToString + "  and (" &
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, " ort_programacion.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and ort_programacion.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and [doc_documento.solicitud].active=1 ",
                                                                       "   ort_programacion.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                       "  or [doc_documento.solicitud].fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)) &
                                                                       ")").Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "doc_documento.solicitud"
            ' All document types, with no user scope; first sync adds active = 1, and the date
            ' test is strict in both forms.
            Case "doc_tipoDocumento"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("doc_tipoDocumento",
                                                                       "id as 'idsamm',fechaCreacion,fechaModificacion,active,tipoDocumento,tipoDocumento_codigo",
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, " active =1 and ", "") & "id > 0 and fechaModificacion> " & Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)).Copy())
            ' Document states with edit flag, order and type id; same filters as document types.
            Case "doc_estadoTipoDocumento"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("doc_estadoTipoDocumento",
                                                                        "id as 'idsamm',fechaCreacion,fechaModificacion,active,estadoTipoDocumento,estadoTipoDocumento_codigo,editaDocumento" +
                                                                        ",orden,id_tipoDocumento",
                                                                        IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0, " active =1 and ", "") & "id > 0 and fechaModificacion> " & Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn)).Copy())
            ' Attribute links of the equipment catalogs behind the user's scheduled work orders;
            ' as with the equipment catalog, the ±7-day clause always applies and is ORed with a
            ' first-sync or changed-since clause.
            Case "cat_catalogo.equipo_atributo"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" [cat_catalogo.equipo_atributo]" +
                                                                   " inner join[cat_catalogo.equipo ] cate on cate.id=[cat_catalogo.equipo_atributo].[id_catalogo.equipo]" +
                                                                   " inner join equ_equipo equi on equi.[id_catalogo.equipo]= cate.id" +
                                                                   " inner join [doc_documento.ot] ot  on ot.id_equipo=equi.id inner join ort_programacion pro on ot.id=pro.[id_documento.ot]",
                                                                       " distinct [cat_catalogo.equipo_atributo].id as 'idsamm',[cat_catalogo.equipo_atributo].active" +
                                                                       ",[cat_catalogo.equipo_atributo].fechacreacion,[cat_catalogo.equipo_atributo].fechamodificacion" +
                                                                       ",[cat_catalogo.equipo_atributo].[id_atributo] ,[cat_catalogo.equipo_atributo].[id_catalogo.equipo]",
                                                                    "(pro.id_usuario =" + p_int_usuario.ToString + "  and pro.active=1 and equi.active=1 and pro.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and pro.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ot.active=1 and [cat_catalogo.equipo_atributo].active=1" +
                                                                       " and [cat_catalogo.equipo_atributo].id>0)" &
                                                                       IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0,
                                                                           " or(pro.id_usuario =" + p_int_usuario.ToString + " and pro.active=1 " +
                                                                           " and [cat_catalogo.equipo_atributo].id>0 and [cat_catalogo.equipo_atributo].active=1  )",
                                                                           " or ( pro.id_usuario =" + p_int_usuario.ToString + " and  (pro.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           "  or [cat_catalogo.equipo_atributo].fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           ") and [cat_catalogo.equipo_atributo].id>0    ) ")).Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "cat_catalogo.equipo_atributo"
            ' Attributes reached through those catalog links, with the same OR structure.
            Case "cat_atributo"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" [cat_atributo] inner join [cat_catalogo.equipo_atributo] catea on" +
                                                                       " catea.id_atributo=cat_atributo.id inner join[cat_catalogo.equipo] cate on " +
                                                                       "cate.id=[catea].[id_catalogo.equipo] inner join equ_equipo equi on equi.[id_catalogo.equipo]= cate.id " +
                                                                       "inner join [doc_documento.ot] ot  on ot.id_equipo=equi.id inner join ort_programacion pro on ot.id=pro.[id_documento.ot] ",
                                                                       " distinct [cat_atributo].id as 'idsamm',[cat_atributo].fechacreacion,[cat_atributo].fechamodificacion, [cat_atributo].active,[cat_atributo].[atributo] ",
                                                                       "(pro.id_usuario =" + p_int_usuario.ToString + "  and pro.active=1 and equi.active=1 and pro.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and pro.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ot.active=1 and [cat_atributo].active=1 and [cat_atributo].id>0)" &
                                                                       IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0,
                                                                           "or(pro.id_usuario =" + p_int_usuario.ToString + " and pro.active=1 and [cat_atributo].id>0 and [cat_atributo].active=1  )",
                                                                           " or ( pro.id_usuario =" + p_int_usuario.ToString + " and  ( pro.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           "  or [cat_atributo].fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           ") and [cat_atributo].id>0    ) ")).Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "cat_atributo"
            ' Options of those attributes with their order; the window clause also requires the
            ' attribute and the option to be active.
            Case "equ_opcionatributo"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("[equ_opcionatributo]" +
                                                                       " inner join  [cat_atributo] cata on cata.id= [equ_opcionatributo].id_atributo" +
                                                                       " inner join [cat_catalogo.equipo_atributo] catea on catea.id_atributo= cata.id" +
                                                                       " inner join[cat_catalogo.equipo ] cate on cate.id=[catea].[id_catalogo.equipo]" +
                                                                       " inner join equ_equipo equi on equi.[id_catalogo.equipo]= cate.id" +
                                                                       " inner join [doc_documento.ot] ot  on ot.id_equipo=equi.id" +
                                                                       " inner join ort_programacion pro on ot.id=pro.[id_documento.ot] ",
                                                                       " distinct [equ_opcionatributo].id as 'idsamm',[equ_opcionatributo].active,[equ_opcionatributo].opcionatributo,[equ_opcionatributo].fechacreacion,[equ_opcionatributo].fechamodificacion,[equ_opcionatributo].id_atributo,[equ_opcionatributo].orden  ",
                                                                       " (pro.id_usuario =" + p_int_usuario.ToString + "  and pro.active=1 and equi.active=1 and pro.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and pro.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ot.active=1 and [cata].active=1 and [cata].id>0 and [equ_opcionatributo].active=1) " &
                                                                       IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0,
                                                                           " or(pro.id_usuario =" + p_int_usuario.ToString + " and pro.active=1 and cata.active=1 and  [equ_opcionatributo].active=1 and [equ_opcionatributo].id>0   )",
                                                                           " or ( pro.id_usuario =" + p_int_usuario.ToString + "  and pro.active=1 and  (pro.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           "  or [equ_opcionatributo].fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + " )  and  [equ_opcionatributo].id>0)")).Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "equ_opcionatributo"
            ' Family-to-failure links for the families of the equipment catalog entries; the join
            ' matches cat_catalogo.id to the equipment catalog id.
            Case "equ_familia_falla"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN("[equ_familia_falla] inner join cat_catalogo cat on" +
                                                                       " cat.id_familia = [equ_familia_falla].id_familia inner join [cat_catalogo.equipo] cate on cate.id=[cat].[id] inner join equ_equipo equi" +
                                                                       " on equi.[id_catalogo.equipo]= cate.id inner join [doc_documento.ot] ot  on ot.id_equipo=equi.id" +
                                                                       " inner join ort_programacion pro on ot.id=pro.[id_documento.ot] ",
                                                                       " distinct [equ_familia_falla].id as 'idsamm',  cat.id_familia,[equ_familia_falla].id_falla,[equ_familia_falla].active,[equ_familia_falla].fechacreacion,[equ_familia_falla].fechamodificacion ",
                                                                       "(pro.id_usuario =" + p_int_usuario.ToString + "  and pro.active=1 and equi.active=1 and pro.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and pro.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ot.active=1 and cat.active=1  and [equ_familia_falla].active=1 and [equ_familia_falla].id>0) " &
                                                                       IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0,
                                                                           "  or(pro.id_usuario =" + p_int_usuario.ToString + "and pro.active=1 and   [equ_familia_falla].active=1) ",
                                                                           " or ( pro.id_usuario =" + p_int_usuario.ToString + "  and ( pro.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           "  or [equ_familia_falla].fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           ") and pro.active=1 and  [equ_familia_falla].id>0)")).Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "equ_familia_falla"
            ' Families reached through the family-to-failure links, with the same OR structure.
            Case "gen_familia"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" gen_familia  inner join [equ_familia_falla] equfall on equfall.id_familia=gen_familia.id" +
                                                                       " inner join cat_catalogo cat on cat.id_familia = equfall.id_familia" +
                                                                       " inner join[cat_catalogo.equipo] cate on cate.id=[cat].[id] inner join equ_equipo equi on equi.[id_catalogo.equipo]= cate.id" +
                                                                       " inner join [doc_documento.ot] ot  on ot.id_equipo=equi.id inner join ort_programacion pro on ot.id=pro.[id_documento.ot]",
                                                                       " distinct [gen_familia].id as 'idsamm',  [gen_familia].familia,[gen_familia].active,[gen_familia].fechacreacion,[gen_familia].fechamodificacion",
                                                                       " (pro.id_usuario =" + p_int_usuario.ToString + "  and pro.active=1 and equi.active=1 and pro.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and pro.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ot.active=1 and cat.active=1 and pro.active=1 and [gen_familia].active=1 and [gen_familia].id>0)" &
                                                                       IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0,
                                                                           " or(pro.id_usuario =" + p_int_usuario.ToString + " and pro.active=1  and [gen_familia].active=1 )",
                                                                           " or ( pro.id_usuario =" + p_int_usuario.ToString + "  and  (pro.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           "  or [gen_familia].fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + ") and pro.active=1  " + " and  [gen_familia].id>0)")).Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "gen_familia"
            ' Failures reached through those links, including their own id_falla column.
            Case "equ_falla"
                l_dts_respuesta.Tables.Add(tablas.f_dtt_tablasQUAVAVAN(" equ_falla " +
                                                                       " inner join [equ_familia_falla] faml on faml.id_falla=equ_falla .id" +
                                                                       " inner join cat_catalogo cat on cat.id_familia = [faml].id_familia" +
                                                                       " inner join[cat_catalogo.equipo] cate on cate.id=[cat].[id] inner join equ_equipo equi on equi.[id_catalogo.equipo]= cate.id" +
                                                                       " inner join [doc_documento.ot] ot  on ot.id_equipo=equi.id inner join ort_programacion pro on ot.id=pro.[id_documento.ot]",
                                                                       " distinct [equ_falla].id as 'idsamm',  [equ_falla].active, [equ_falla].fechacreacion, [equ_falla].fechamodificacion" +
                                                                       ", [equ_falla].falla, [equ_falla].id_falla",
                                                                       " (pro.id_usuario =" + p_int_usuario.ToString + "  and pro.active=1 and equi.active=1 and pro.desde_fh>" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(-7)) +
                                                                       " and pro.desde_fh<" + Quavavan.f_str_fechaBD_hora(DateAndTime.Now.AddDays(7)) + " and ot.active=1 and cat.active=1  and [equ_falla].active=1 and [equ_falla].id>0)" &
                                                                       IIf(DateTime.Compare(p_dat_ultimaSyn, #1/1/1900#) = 0,
                                                                           "  or(pro.id_usuario =" + p_int_usuario.ToString + " and  [equ_falla].id>0 and equ_falla.active=1 and pro.active=1 and pro.id>0  ) ",
                                                                           " or ( pro.id_usuario =" + p_int_usuario.ToString + "  and  (pro.fechamodificacion >=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) +
                                                                           "  or [equ_falla].fechamodificacion>=" + Quavavan.f_str_fechaBD_hora(p_dat_ultimaSyn) + ") and pro.active=1  and  [equ_falla].id>0)")).Copy())
                l_dts_respuesta.Tables(l_dts_respuesta.Tables.Count - 1).TableName = "equ_falla"
        End Select

        ' An unmatched table name returns an empty DataSet.
        Return l_dts_respuesta
    End Function
    ''' <summary>
    ''' salida del mensaje de la programacion
    ''' </summary>
    ''' <param name="p_dtr">dataset</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_mensajePRO(ByVal p_dtr As DataRow) As String
        ' Builds a schedule summary from resource labels and the row's desde_fh, numero, prefijo,
        ' id and nombre. "\n" is not an escape in VB, so the text holds a backslash followed by n;
        ' the number comes before the prefix, e.g. "123-AB".
        Return web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_desde_fh") + ": " & p_dtr("desde_fh") & _
               "\n " + web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") + ": " & p_dtr("numero") & "-" & p_dtr("prefijo") & _
               "\n " + web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_id_programacion") + ": " & p_dtr("id") & _
               "\n " + web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_nombre") + ": " & p_dtr("nombre")
    End Function

    ''' <summary>
    ''' guarda los archivos adjuntos
    ''' </summary>
    ''' <param name="p_by_adjuntos">arreglo binario</param>
    ''' <param name="p_str_archivoNombre">NOMBRE DEL ARCHIVO</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_adjuntarchivos(ByVal p_by_adjuntos() As Byte, ByVal p_str_archivoNombre As String) As String
        ' Stores an uploaded image or signature. The file name carries the report id; the report's
        ' first schedule row supplies work order, creator and schedule id. Signatures, and all
        ' files when the crearDocumentoOtAS parameter equals "1", go into gen_archivo; other files
        ' are saved on disk. Replies "ok", an insert or mail error, or an empty string when the
        ' report has no schedule row.
        Dim l_int_usuario As Integer
        Dim l_str_error As String = ""
        Dim l_str_rutaDestinoReporte As String = ""
        Dim l_str_idReporte = ""
        Dim l_int_idReporte As Integer = 0

        ' l_str_eid holds the value of the crearDocumentoOtAS general parameter, compared with "1"
        ' below.
        Dim l_str_eid As String = Aplicacion.f_str_parametroGeneral(enu_config.crearDocumentoOtAS.ToString, "general", m_str_eid)
        ' Names containing "fir" take the second "_" part as the report id, e.g. "fir_845_a.jpg"
        ' gives 845; others take the part after the first "-" in the first "_" part, e.g.
        ' "img-845_1.jpg" gives 845. A name lacking those separators throws; a non-numeric id
        ' becomes 0 through TryParse.
        If p_str_archivoNombre.Contains("fir") Then
            l_str_idReporte = p_str_archivoNombre.Split("_")(1)
        Else
            l_str_idReporte = p_str_archivoNombre.Split("_")(0).Split("-")(1)
        End If
        Integer.TryParse(l_str_idReporte, l_int_idReporte)
        Dim l_dt_ots As DataTable = ort_programacion.f_dttort_programaciones(" id_reportetecnico =" + l_int_idReporte.ToString, "", "top 1 id_usuario_creo,id,[id_documento.ot]as 'ot',[id_reportetecnico] as 'reporte'", m_str_eid)
        ' The Bitmap is built before any check, so bytes that are not an image throw here before
        ' anything is stored.
        Dim l_bmp_foto As New Drawing.Bitmap(New System.IO.MemoryStream(p_by_adjuntos))
        ' Everything below requires at least one schedule row for the report.
        If l_dt_ots.Rows.Count > 0 Or (p_str_archivoNombre.Contains("fir") And l_dt_ots.Rows.Count > 0) Then
            If l_str_eid = "1" Or p_str_archivoNombre.Contains("fir") Then
                Dim archivo As New gen_archivo(l_int_usuario) With {.a_str_archivo = p_str_archivoNombre}
                ' Non-signature files go to the work order (doc_documento_ot) when it has one;
                ' otherwise, and for signatures, to the report, where signatures get code "firma"
                ' and a name from Seguridad.f_str_GenerarClave(7) plus ".jpg".
                If l_dt_ots.Rows.Count > 0 AndAlso l_dt_ots.Rows(0).Item("ot") > 0 And p_str_archivoNombre.Contains("fir") = False Then
                    archivo.a_str_tabla = "doc_documento_ot"
                    archivo.a_int_idObjeto = l_dt_ots.Rows(0).Item("ot")
                Else
                    archivo.a_str_archivo = p_str_archivoNombre
                    archivo.a_str_tabla = "ort_reportetecnico"
                    archivo.a_int_idObjeto = l_dt_ots.Rows(0).Item("reporte")
                    If p_str_archivoNombre.Contains("fir") Then
                        archivo.a_str_archivo_codigo = "firma"
                        archivo.a_str_archivo = Seguridad.f_str_GenerarClave(7) + ".jpg"
                    End If
                End If
                archivo.a_str_archivoBinario = p_by_adjuntos
                archivo.a_str_descripcion = p_str_archivoNombre
                If p_str_archivoNombre.Contains("fir") Then
                    ' Only one signature per report is inserted; when one exists the insert is
                    ' skipped, l_str_error stays empty, and the mail below is still sent with
                    ' reply "ok".
                    If gen_archivo.f_dttgen_archivos("idObjeto=" + archivo.a_int_idObjeto.ToString + " and archivo_codigo='firma' and tabla='ort_reportetecnico'", "", "", m_str_eid).Rows.Count = 0 Then
                        l_str_error = archivo.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
                    End If
                Else
                    l_str_error = archivo.f_strInsertar(web.f_str_licencia(True), m_str_eid, Nothing)
                End If
                If l_str_error = "" Then
                    If archivo.a_str_archivo_codigo = "firma" Then
                        ' After a signature, f_str_enviarCorreoReporteTecnico mails the signed
                        ' report for the schedule row, loaded for its creator; an empty mail
                        ' result becomes "ok".
                        l_str_error = f_str_enviarCorreoReporteTecnico(New ort_programacion(l_dt_ots.Rows(0).Item("id"), l_dt_ots.Rows(0).Item("id_usuario_creo")), m_str_eid)
                        If l_str_error = "" Then l_str_error = "ok"
                    Else
                        l_str_error = "ok"
                    End If
                End If
            Else
                ' Disk path: the work order's folder under archivos/doc_documento_ot when its id
                ' is positive, else the report's folder; the folder is the path with the file name
                ' removed, created when missing.
                If l_dt_ots.Rows(0).Item("ot") > 0 Then
                    l_str_rutaDestinoReporte = Server.MapPath("../../archivos/doc_documento_ot/" & l_dt_ots.Rows(0).Item("ot") & "/" & p_str_archivoNombre)
                Else
                    l_str_rutaDestinoReporte = Server.MapPath("../../archivos/ort_reportetecnico/" & l_dt_ots.Rows(0).Item("reporte") & "/" & p_str_archivoNombre)
                End If
                If Not System.IO.Directory.Exists(l_str_rutaDestinoReporte.Replace(p_str_archivoNombre, "")) Then
                    System.IO.Directory.CreateDirectory(l_str_rutaDestinoReporte.Replace(p_str_archivoNombre, ""))
                End If
                ' Writes the decoded Bitmap, not the raw uploaded bytes.
                l_bmp_foto.Save(l_str_rutaDestinoReporte)
                l_str_error = "ok"
            End If
        End If
        Return l_str_error
    End Function
    ''' <summary>
    ''' registra notificaciones
    ''' </summary>
    ''' <param name="p_obj_progamacion"></param>
    ''' <param name="p_str_eid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_enviarCorreoReporteTecnico(ByVal p_obj_progamacion As ort_programacion, ByVal p_str_eid As String) As String
        ' Mails the signed technical report for a schedule. It needs an active report definition
        ' with code 'formatos/reporteTecnico'; without one nothing is sent and the reply is empty.
        ' The lookup runs outside the Try, so only failures from the mail part come back as the
        ' exception message.
        Dim l_str_resultado As String = ""
        'Enviar correo electrónico de notificación
        Dim dtt_reporte As DataTable = rep_reporte.f_dttrep_reportes("reporte_codigo='formatos/reporteTecnico' and active=1", "", " top 1 id", "")
        Try
            If Not dtt_reporte Is Nothing AndAlso dtt_reporte.Rows.Count > 0 Then
                Dim l_obj_correo As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, p_str_eid)
                ' The report definition id is placed in the session under the key shown before
                ' sending; HttpContext.Current.Session is available because the calling web method
                ' enables session state.
                HttpContext.Current.Session("samm_idReporte") = dtt_reporte.Rows(0)("id")
                ' Arguments: schedule id, company, the schedule's license value, the current web
                ' user from web.f_int_usuarioActual, and one report path built from the schedule's
                ' report id and the definition id.
                l_str_resultado = l_obj_correo.f_str_envioCorreoReporteTecnicoFirmado(p_obj_progamacion.a_int_id,
                                                                                      p_str_eid,
                                                                                      p_obj_progamacion.f_str_getUid,
                                                                                      web.f_int_usuarioActual,
                                                                                      New String() {web.f_str_pathReporte(p_obj_progamacion.a_int_id_reporteTecnico, dtt_reporte.Rows(0)("id"))},
                                                                               Nothing)
            End If
        Catch ex As Exception
            l_str_resultado = ex.Message
        End Try
        Return l_str_resultado
    End Function
    ''' <summary>
    ''' retorna la firma del usuario
    ''' </summary>
    ''' <param name="a_str_firma">FIRMA</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_by_obtenerFirma(ByVal a_str_firma As String) As Byte()
        Dim l_str_firma As String = a_str_firma
        Dim l_bys_firma As Byte()
        ' Decodes a data-URI signature: the text after "base64," (matched case-insensitively) is
        ' decoded, e.g. "data:image/png;base64,AAAA" keeps "AAAA". A non-empty text without the
        ' marker splits into one element and index 1 throws; an empty text returns Nothing.
        If l_str_firma <> "" AndAlso Split(l_str_firma, "base64,", -1, CompareMethod.Text).Length > 0 Then
            l_str_firma = Split(l_str_firma, "base64,", -1, CompareMethod.Text)(1)
            l_bys_firma = System.Text.Encoding.UTF8.GetBytes(l_str_firma)
            HttpContext.Current.Server.MapPath("../../archivos/temp/firma.jpg")
            ' Ensures archivos/temp exists; the decoded bytes are returned directly rather than
            ' written there.
            If (Not System.IO.Directory.Exists(Server.MapPath("../../archivos/temp"))) Then
                System.IO.Directory.CreateDirectory(Server.MapPath("../../archivos/temp"))
            End If
            ' Convert.FromBase64String throws FormatException on text that is not valid base64.
            l_bys_firma = Convert.FromBase64String(l_str_firma)
            Return (l_bys_firma)
        End If
        Return (Nothing)

    End Function
    ''' <summary>
    ''' Decodes base64 into an Image. Spaces are turned back into "+" because form and URL encoding
    ''' turn "+" into a space. The MemoryStream is not disposed, since GDI+ needs the stream behind
    ''' an image from FromStream to stay open while the image is used.
    ''' </summary>
    Private Shared Function f_img_Base64ToImage(ByVal p_str_b64 As String) As Drawing.Image
        Dim ms As New MemoryStream()
        Dim newImage As Drawing.Image
        Dim imageBytes As Byte() = Convert.FromBase64String(p_str_b64.Replace(" ", "+"))
        ms = New MemoryStream(imageBytes)
        newImage = Drawing.Image.FromStream(ms)
        Return newImage
    End Function
End Class
