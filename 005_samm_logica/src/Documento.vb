    Public Class Documento
        ' Código de estado: el texto dado o, para una enumeración (enu_estadoEmov.Cerrado), las tres primeras letras de su nombre (CER).
        Private Shared Function f_str_codigoEstado(ByVal p_obj_codigo As Object) As String
            If TypeOf p_obj_codigo Is [Enum] Then
                Dim l_str_nombre As String = p_obj_codigo.ToString()
                Return If(l_str_nombre.Length > 3, l_str_nombre.Substring(0, 3), l_str_nombre).ToUpperInvariant()
            End If
            Return f_str_valor(p_obj_codigo)
        End Function

        ''' <summary>
        ''' Id del estado (doc_estadoTipoDocumento) con el código dado (NUE, APR, CER...) en el tipo de documento; 0 si no existe.
        ''' </summary>
        Public Shared Function f_int_estadoDocumento(ByVal p_obj_codigo As Object, ByVal p_int_tipoDocumento As Object, Optional ByVal p_str_eid As String = Nothing) As Integer
            Dim l_str_codigo As String = f_str_codigoEstado(p_obj_codigo)
            Dim l_int_tipo As Integer
            If IsNumeric(p_int_tipoDocumento) OrElse TypeOf p_int_tipoDocumento Is [Enum] Then
                l_int_tipo = CInt(p_int_tipoDocumento)
            Else
                ' llamado con (tipo, código): se intercambian
                l_int_tipo = f_int_valor(p_obj_codigo)
                l_str_codigo = f_str_codigoEstado(p_int_tipoDocumento)
            End If
            Dim l_obj_id As Object = f_obj_escalar("select id from doc_estadoTipoDocumento where estadoTipoDocumento_codigo = @codigo and id_tipoDocumento = @tipo and active = 1" &
                f_str_filtroEmpresa("", p_str_eid) & " order by orden, id", "@codigo", l_str_codigo, "@tipo", l_int_tipo, "@eid", p_str_eid)
            Return f_int_valor(l_obj_id)
        End Function
        ''' <summary>
        ''' Fecha límite de atención: la fecha más las horas de respuesta de la prioridad (doc_prioridadDocumento.tiempoRespuesta);
        ''' si el equipo está en un contrato con tiempo de respuesta para esa prioridad (cnt_tiempoRespuesta.tiempoLimite), ese tiempo.
        ''' </summary>
        Public Shared Function f_dat_fechaLimite(ByVal p_obj_prioridad As Object, ByVal p_obj_fecha As Object, ByVal p_obj_equipo As Object) As Date
            Dim l_dat_fecha As Date = If(p_obj_fecha Is Nothing OrElse IsDBNull(p_obj_fecha), Now, CDate(p_obj_fecha))
            Dim l_int_prioridad As Integer = f_int_valor(p_obj_prioridad)
            If l_int_prioridad <= 0 Then Return l_dat_fecha
            Dim l_int_idEquipo As Integer = 0
            If p_obj_equipo IsNot Nothing Then l_int_idEquipo = f_int_valor(p_obj_equipo.a_int_id)
            If l_int_idEquipo > 0 Then
                Dim l_obj_horasContrato As Object = f_obj_escalar("select tr.tiempoLimite from cnt_tiempoRespuesta tr inner join cnt_contratoEquipo ce on ce.id_contrato = tr.id_contrato" &
                    " where ce.id_equipo = @equipo and ce.active = 1 and tr.active = 1 and tr.id_prioridadDocumento = @prioridad order by tr.tiempoLimite",
                    "@equipo", l_int_idEquipo, "@prioridad", l_int_prioridad)
                If l_obj_horasContrato IsNot Nothing AndAlso Not IsDBNull(l_obj_horasContrato) Then Return l_dat_fecha.AddHours(f_int_valor(l_obj_horasContrato))
            End If
            Dim l_obj_horas As Object = f_obj_escalar("select tiempoRespuesta from doc_prioridadDocumento where id = @id", "@id", l_int_prioridad)
            Return l_dat_fecha.AddHours(f_int_valor(l_obj_horas))
        End Function
        ''' <summary>
        ''' Estado inicial de un documento del subtipo: el de menor orden entre los estados asignados al subtipo
        ''' (doc_estadoTipoDocumento_subtipoDocumento) o, si no tiene asignados, entre los de su tipo de documento; 0 si no hay.
        ''' </summary>
        Public Shared Function f_int_estadoInicial(ByVal p_int_subtipoDocumento As Integer, ByVal p_str_eid As String) As Integer
            Dim l_obj_id As Object = f_obj_escalar("select e.id from doc_estadoTipoDocumento e inner join doc_estadoTipoDocumento_subtipoDocumento es on es.id_estadoTipoDocumento = e.id" &
                " where es.id_subtipoDocumento = @subtipo and es.active = 1 and e.active = 1 order by e.orden, e.id", "@subtipo", p_int_subtipoDocumento)
            If f_int_valor(l_obj_id) > 0 Then Return f_int_valor(l_obj_id)
            l_obj_id = f_obj_escalar("select e.id from doc_estadoTipoDocumento e inner join doc_subtipoDocumento s on s.id_tipoDocumento = e.id_tipoDocumento" &
                " where s.id = @subtipo and e.active = 1" & f_str_filtroEmpresa("e.", p_str_eid) & " order by e.orden, e.id", "@subtipo", p_int_subtipoDocumento, "@eid", p_str_eid)
            Return f_int_valor(l_obj_id)
        End Function
        ''' <summary>
        ''' Guarda un ítem de documento. Con p_bol_calcular calcula sus valores planeados y ejecutados:
        ''' subtotal = cantidad × valor unitario − descuento (porcdto % del bruto), iva = subtotal × porciva %, total = subtotal + iva.
        ''' Inserta si no tiene id, si no actualiza; con p_bol_totalizar (por defecto) totaliza luego el documento.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarItemDocumento(ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento, ByVal p_bol_calcular As Boolean, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer, Optional ByVal p_bol_totalizar As Boolean = True, Optional ByVal p_int_idEstado As Integer = 0, Optional ByVal p_str_observacion As String = "") As String
            If p_obj_item Is Nothing Then Return "Ítem no válido"
            If p_bol_calcular Then s_calcularItem(p_obj_item)
            Dim l_str_resultado As String
            If p_obj_item.a_int_id <= 0 Then
                l_str_resultado = p_obj_item.f_strInsertar(p_str_uid, p_str_eid, Nothing)
            Else
                l_str_resultado = p_obj_item.f_strActualizar(Nothing)
            End If
            If l_str_resultado <> "" Then Return l_str_resultado
            If p_bol_totalizar AndAlso p_obj_item.a_int_id_documento > 0 Then
                Return f_str_totalizarDocumento(p_obj_item.a_int_id_documento, True, p_str_eid, p_int_usuario)
            End If
            Return ""
        End Function
        ''' <summary>
        ''' Cambia el estado del documento: el estado debe ser de su tipo de documento y, si tiene perfiles asignados
        ''' (doc_estadoTipoDocumento_perfil), el perfil del usuario debe estar entre ellos (el administrador siempre puede);
        ''' si el estado exige observaciones, las notas no pueden ir vacías. Guarda el estado, la fecha de cierre cuando el
        ''' estado es CER y el histórico (doc_documento_estadoTipoDocumento con las notas). Las notas son el primer texto y la
        ''' fecha de cierre la primera fecha de los parámetros opcionales. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_cambiarEstadoDocumento(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_obj_idEstado As Object, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer,
                                                     Optional ByVal p_str_eidConfig As String = Nothing, Optional ByVal p_str_eidEstado As String = Nothing, Optional ByVal p_obj_8 As Object = Nothing,
                                                     Optional ByVal p_obj_9 As Object = Nothing, Optional ByVal p_obj_10 As Object = Nothing, Optional ByVal p_bol_11 As Boolean = Nothing,
                                                     Optional ByVal p_dtt_12 As DataTable = Nothing, Optional ByVal p_obj_13 As System.Array = Nothing, Optional ByVal p_obj_14 As Object = Nothing,
                                                     Optional ByVal p_bol_15 As Boolean = Nothing, Optional ByVal p_str_16 As String = Nothing, Optional ByVal p_bol_17 As Boolean = Nothing) As String
            Dim l_str_notas As String = ""
            Dim l_dat_cierre As Date = Date.MinValue
            For Each l_obj As Object In {p_obj_8, p_obj_9, p_obj_10}
                If TypeOf l_obj Is String AndAlso l_str_notas = "" Then l_str_notas = CStr(l_obj)
                If TypeOf l_obj Is Date AndAlso l_dat_cierre = Date.MinValue Then l_dat_cierre = CDate(l_obj)
            Next
            Return f_str_cambiarEstado(p_obj_documento, f_int_valor(p_obj_idEstado), p_str_eid, p_str_uid, p_int_usuario, l_str_notas, l_dat_cierre)
        End Function
        ''' <summary>El documento (o su id) está en un estado que permite editarlo (doc_estadoTipoDocumento.editaDocumento).</summary>
        Public Shared Function f_bln_puedeEditar(ByVal p_obj_documento As Object) As Boolean
            Dim l_int_id As Integer = If(IsNumeric(p_obj_documento), CInt(p_obj_documento), f_int_valor(p_obj_documento.a_int_id))
            If l_int_id <= 0 Then Return True
            Dim l_dtt As DataTable = f_dtt_consultar("select e.editaDocumento from doc_documento d inner join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @id", "@id", l_int_id)
            If l_dtt.Rows.Count = 0 Then Return True
            Return f_bol_valor(l_dtt.Rows(0)(0))
        End Function
        ''' <summary>
        ''' Se puede crear un documento del tipo: sin documento origen, si el tipo tiene subtipos activos; desde un documento
        ''' origen, si hay un flujo (doc_flujoDocumento) desde su subtipo y estado (o desde cualquier estado, 0) hacia un subtipo del tipo.
        ''' </summary>
        Public Shared Function f_bln_puedeCrear(ByVal p_obj_origen As Object, ByVal p_enu_tipoDocumento As samm_logica.enu_tipoDocumento, ByVal p_str_eid As String) As Boolean
            Dim l_int_idOrigen As Integer = If(p_obj_origen Is Nothing, 0, f_int_valor(p_obj_origen.a_int_id))
            If l_int_idOrigen <= 0 Then
                Return f_int_valor(f_obj_escalar("select count(*) from doc_subtipoDocumento where id_tipoDocumento = @tipo and active = 1", "@tipo", CInt(p_enu_tipoDocumento))) > 0
            End If
            Dim l_obj_cuenta As Object = f_obj_escalar("select count(*) from doc_flujoDocumento f inner join doc_subtipoDocumento s on s.id = f.id_subtipoDocumento_destino" &
                " inner join doc_documento d on d.id_subtipoDocumento = f.id_subtipoDocumento_origen" &
                " where d.id = @origen and f.active = 1 and s.id_tipoDocumento = @tipo and (f.id_estadoTipoDocumento_origen = d.id_estadoTipoDocumento or f.id_estadoTipoDocumento_origen = 0)",
                "@origen", l_int_idOrigen, "@tipo", CInt(p_enu_tipoDocumento))
            Return f_int_valor(l_obj_cuenta) > 0
        End Function
        ''' <summary>La empresa usa recordatorios en los comentarios (gen_config documentos/doc_usar_recordatorios = 1).</summary>
        Public Shared Function f_bol_usarRecordatorios(ByVal p_str_eid As String) As Boolean
            Return Aplicacion.f_str_parametroGeneral(enu_config.doc_usar_recordatorios.ToString, "documentos", p_str_eid) = "1"
        End Function
        ''' <summary>
        ''' Totaliza el documento con la suma de sus ítems activos: descuento, subtotal, iva, total y costo planeados y ejecutados.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_totalizarDocumento(ByVal p_obj_idDocumento As Object, ByVal p_bol_actualizar As Boolean, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Try
                Dim l_int_id As Integer = f_int_valor(p_obj_idDocumento)
                Dim l_dtt As DataTable = f_dtt_consultar("select coalesce(sum(dtoPlaneado),0) as dp, coalesce(sum(subtotalPlaneado),0) as sp, coalesce(sum(ivaPlaneado),0) as ip, coalesce(sum(totalPlaneado),0) as tp," &
                    " coalesce(sum(dtoEjecutado),0) as de, coalesce(sum(subtotalEjecutado),0) as se, coalesce(sum(ivaEjecutado),0) as ie, coalesce(sum(totalEjecutado),0) as te," &
                    " coalesce(sum(costoPlaneado * cantidadPlaneado),0) as cp, coalesce(sum(costoEjecutado * cantidadEjecutado),0) as ce" &
                    " from doc_itemDocumento where id_documento = @id and active = 1", "@id", l_int_id)
                Dim l_drw As DataRow = l_dtt.Rows(0)
                f_int_ejecutar("update doc_documento set descuentoPlaneado = @dp, subtotalPlaneado = @sp, ivaPlaneado = @ip, totalPlaneado = @tp," &
                    " descuento = @de, subtotal = @se, iva = @ie, total = @te, costoPlaneado = @cp, costo = @ce, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id",
                    "@dp", CDbl(l_drw("dp")), "@sp", CDbl(l_drw("sp")), "@ip", CDbl(l_drw("ip")), "@tp", CDbl(l_drw("tp")),
                    "@de", CDbl(l_drw("de")), "@se", CDbl(l_drw("se")), "@ie", CDbl(l_drw("ie")), "@te", CDbl(l_drw("te")),
                    "@cp", CDbl(l_drw("cp")), "@ce", CDbl(l_drw("ce")), "@fecha", Now, "@usuario", p_int_usuario, "@id", l_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>El registro (id) de la tabla dada (por defecto doc_documentoComentario) lo creó el usuario.</summary>
        Public Shared Function f_bol_creadoporusuarioActual(ByVal p_obj_idRegistro As Object, ByVal p_int_usuario As Integer, ByVal p_str_tabla As String) As Boolean
            Dim l_str_tabla As String = If(String.IsNullOrEmpty(p_str_tabla) OrElse Not Text.RegularExpressions.Regex.IsMatch(p_str_tabla, "^[A-Za-z_][A-Za-z0-9_.]*$"), "doc_documentoComentario", p_str_tabla)
            Return f_int_valor(f_obj_escalar("select id_usuario_creo from `" & f_str_identificador(l_str_tabla) & "` where id = @id", "@id", f_int_valor(p_obj_idRegistro))) = p_int_usuario
        End Function
        ''' <summary>
        ''' Cómo replica los ítems el flujo del documento (doc_flujoDocumento.replicarItems, valores de enu_replicarItems)
        ''' desde el subtipo y estado de origen hacia el subtipo destino; 0 si no hay flujo.
        ''' </summary>
        Public Shared Function f_int_validaReplicarItemsEnFlujoDocumento(ByVal p_int_subtipoOrigen As Integer, ByVal p_int_estadoOrigen As Integer, ByVal p_obj_subtipoDestino As Object, ByVal p_str_eid As String) As Integer
            Return f_int_valorFlujo("replicarItems", p_int_subtipoOrigen, p_int_estadoOrigen, p_obj_subtipoDestino)
        End Function
        ''' <summary>
        ''' El subtipo tiene atributos y la empresa exige llenarlos al crear (gen_config documentos/prf_crear_doc_attr_obligatorio = 1):
        ''' entonces el documento no se puede crear sin ellos.
        ''' </summary>
        Public Shared Function f_bol_documentoConAtributosObligatorios(ByVal p_int_subtipo As Integer, ByVal p_str_eid As String) As Boolean
            If Aplicacion.f_str_parametroGeneral(enu_config.prf_crear_doc_attr_obligatorio.ToString, "documentos", p_str_eid) <> "1" Then Return False
            Return f_int_valor(f_obj_escalar("select count(*) from doc_subtipoDocumento_atributo where id_subtipoDocumento = @s and active = 1", "@s", p_int_subtipo)) > 0
        End Function
        ''' <summary>Reporte de impresión del documento: el asignado a la categoría con el código de su subtipo; 0 si no hay.</summary>
        Public Shared Function f_int_obtener_idReporte(ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Integer
            Dim l_str_codigo As String = f_str_valor(f_obj_escalar("select s.subtipoDocumento_codigo from doc_documento d inner join doc_subtipoDocumento s on s.id = d.id_subtipoDocumento where d.id = @d", "@d", p_int_idDocumento))
            If l_str_codigo = "" Then Return 0
            Return f_int_reporteXCategoria(l_str_codigo)
        End Function
        ''' <summary>
        ''' Estados a los que puede pasar el documento: los de su tipo (solo los asignados a su subtipo si tiene asignados),
        ''' distintos del actual y permitidos al perfil (-1: sin filtrar por perfil), por orden.
        ''' </summary>
        Public Shared Function f_dtt_estadosDocumentoActual(ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_obj_perfil As Object) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar("select e.id, e.estadoTipoDocumento, e.estadoTipoDocumento_codigo, e.orden, e.color from doc_estadoTipoDocumento e inner join doc_documento d on d.id_tipoDocumento = e.id_tipoDocumento" &
                " where d.id = @doc and e.active = 1 and e.id <> coalesce(d.id_estadoTipoDocumento, 0)" &
                " and (not exists (select 1 from doc_estadoTipoDocumento_subtipoDocumento es where es.id_subtipoDocumento = d.id_subtipoDocumento and es.active = 1)" &
                " or e.id in (select es.id_estadoTipoDocumento from doc_estadoTipoDocumento_subtipoDocumento es where es.id_subtipoDocumento = d.id_subtipoDocumento and es.active = 1))" &
                " order by e.orden, e.id", "@doc", p_int_idDocumento)
            Dim l_int_perfil As Integer = f_int_valor(p_obj_perfil)
            If l_int_perfil <= 0 OrElse l_int_perfil = enu_useType.Administrador Then Return l_dtt
            For Each l_drw As DataRow In l_dtt.Select()
                Dim l_dtt_perfiles As DataTable = f_dtt_consultar("select id_perfil from doc_estadoTipoDocumento_perfil where id_estadoTipoDocumento = @e and active = 1", "@e", f_int_valor(l_drw("id")))
                If l_dtt_perfiles.Rows.Count > 0 AndAlso l_dtt_perfiles.Select("id_perfil = " & l_int_perfil).Length = 0 Then l_drw.Delete()
            Next
            l_dtt.AcceptChanges()
            Return l_dtt
        End Function
        ''' <summary>
        ''' Guarda los ítems del documento. Con una tabla (la de f_dtt_tablaParaActualizarItems) crea o actualiza cada fila como
        ''' ítem del documento; sin tabla (o con el id del documento primero) recalcula los valores de todos sus ítems. Luego
        ''' totaliza el documento. Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_guardarDetalleDocumento(ByVal p_obj_datos As Object, ByVal p_obj_2 As Object, ByVal p_str_3 As String, ByVal p_obj_4 As Object, ByVal p_obj_5 As Object, Optional ByVal p_obj_6 As Object = Nothing) As String
            Dim l_int_idDocumento As Integer, l_str_uid As String, l_str_eid As String, l_int_usuario As Integer
            If TypeOf p_obj_datos Is DataTable OrElse p_obj_datos Is Nothing Then
                l_int_idDocumento = f_int_valor(p_obj_2) : l_str_uid = p_str_3 : l_str_eid = f_str_valor(p_obj_4) : l_int_usuario = f_int_valor(p_obj_5)
            Else
                l_int_idDocumento = f_int_valor(p_obj_datos) : l_str_uid = f_str_valor(p_obj_2) : l_str_eid = p_str_3 : l_int_usuario = f_int_valor(p_obj_4)
            End If
            Dim l_str_errores As String = ""
            Dim l_dtt_datos As DataTable = TryCast(p_obj_datos, DataTable)
            If l_dtt_datos IsNot Nothing Then
                For Each l_drw As DataRow In l_dtt_datos.Rows
                    Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(f_int_valor(f_obj_columna(l_drw, "id")), l_int_usuario)
                    With l_obj_item
                        .a_int_id_documento = l_int_idDocumento
                        If l_drw.Table.Columns.Contains("item") Then .a_str_itemDocumento = f_str_valor(l_drw("item"))
                        If l_drw.Table.Columns.Contains("detalle") Then .a_str_detalle = f_str_valor(l_drw("detalle"))
                        If l_drw.Table.Columns.Contains("cantidad") Then .a_dbl_cantidadPlaneado = f_dbl_numero(l_drw("cantidad"))
                        If l_drw.Table.Columns.Contains("precio") Then .a_dbl_valorUnitarioPlaneado = f_dbl_numero(l_drw("precio"))
                        If l_drw.Table.Columns.Contains("porciva") Then .a_dbl_porciva = f_dbl_numero(l_drw("porciva"))
                        If l_drw.Table.Columns.Contains("porcedescuento") AndAlso IsNumeric(l_drw("porcedescuento")) Then
                            .a_dbl_porcdto = f_dbl_numero(l_drw("porcedescuento"))
                        ElseIf l_drw.Table.Columns.Contains("descuento") Then
                            .a_dbl_porcdto = f_dbl_numero(l_drw("descuento"))
                        End If
                        If l_drw.Table.Columns.Contains("cantAuxiliar") Then .a_dbl_cantAuxiliar = f_dbl_numero(l_drw("cantAuxiliar"))
                        If l_drw.Table.Columns.Contains("id_catalogo") AndAlso f_int_valor(l_drw("id_catalogo")) > 0 Then .a_int_id_catalogo = f_int_valor(l_drw("id_catalogo"))
                        If l_drw.Table.Columns.Contains("id_centroCosto") Then .a_int_id_centroCosto = f_int_valor(l_drw("id_centroCosto"))
                        If l_drw.Table.Columns.Contains("id_incoterm") Then .a_int_id_incoterm = f_int_valor(l_drw("id_incoterm"))
                        If l_drw.Table.Columns.Contains("id_listaprecio") Then .a_int_id_listaprecio = f_int_valor(l_drw("id_listaprecio"))
                        If l_drw.Table.Columns.Contains("id_sup") Then .a_int_id_itemDocumento_superior = f_int_valor(l_drw("id_sup"))
                        If l_drw.Table.Columns.Contains("urgente") Then .a_bol_esUrgente = f_bol_valor(l_drw("urgente"))
                        If l_drw.Table.Columns.Contains("costear") Then .a_bol_costear = f_bol_valor(l_drw("costear"))
                    End With
                    Dim l_str_error As String = f_str_guardarItemDocumento(l_obj_item, True, l_str_uid, l_str_eid, l_int_usuario, False)
                    If l_str_error <> "" Then l_str_errores &= l_str_error & "<br />"
                Next
            Else
                For Each l_drw As DataRow In f_dtt_consultar("select id from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_int_idDocumento).Rows
                    Dim l_str_error As String = f_str_guardarItemDocumento(New capadatos.samm_datos.doc_itemDocumento(f_int_valor(l_drw(0)), l_int_usuario), True, l_str_uid, l_str_eid, l_int_usuario, False)
                    If l_str_error <> "" Then l_str_errores &= l_str_error & "<br />"
                Next
            End If
            Return l_str_errores & f_str_totalizarDocumento(l_int_idDocumento, True, l_str_eid, l_int_usuario)
        End Function
        ''' <summary>
        ''' Recordatorio pendiente del usuario: el comentario abierto con recordar = 1 cuya fecha de recordar ya llegó, el más
        ''' antiguo; 0 si no hay.
        ''' </summary>
        Public Shared Function f_int_calcularID(ByVal p_obj_comentario As capadatos.samm_datos.doc_documentoComentario, ByVal p_obj_2 As Object, ByVal p_str_3 As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_obj_6 As Object) As Integer
            Dim l_int_actual As Integer = If(p_obj_comentario Is Nothing, 0, p_obj_comentario.a_int_id)
            Return f_int_valor(f_obj_escalar("select id from doc_documentoComentario where active = 1 and coalesce(cerrada, 0) = 0 and recordar = 1 and id_usuario = @u and id <> @actual" &
                                             " and fechaRecordar_fh <= @ahora order by fechaRecordar_fh, id", "@u", p_int_usuario, "@actual", l_int_actual, "@ahora", Now))
        End Function
        ''' <summary>Igual que f_str_cambiarEstadoDocumento (llamado desde los servicios).</summary>
        Public Function f_str_cambiarEstadoDocumentoAPI(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_int_idEstado As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer,
                                                        ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String, ByVal p_bol_8 As Boolean, Optional ByVal p_str_notas As String = Nothing,
                                                        Optional ByVal p_dat_cierre As Date = Nothing, Optional ByVal p_bol_11 As Boolean = Nothing, Optional ByVal p_dtt_12 As DataTable = Nothing,
                                                        Optional ByVal p_strV_13 As String() = Nothing, Optional ByVal p_strV_14 As String() = Nothing, Optional ByVal p_bol_15 As Boolean = Nothing,
                                                        Optional ByVal p_str_16 As String = Nothing, Optional ByVal p_str_17 As String = Nothing, Optional ByVal p_bol_18 As Boolean = Nothing, Optional ByVal p_bol_19 As Boolean = Nothing) As String
            Return f_str_cambiarEstado(p_obj_documento, p_int_idEstado, p_str_eid, p_str_uid, p_int_usuario, If(p_str_notas, ""), p_dat_cierre)
        End Function
        ''' <summary>
        ''' El documento (o subtipo) está en el estado buscado, o el flujo de su subtipo permite pasar de su estado actual al buscado.
        ''' </summary>
        Public Shared Function f_bln_estadoValido(ByVal p_int_idDocumento As Integer, ByVal p_int_estadoActual As Integer, ByVal p_int_estadoBuscado As Integer, ByVal p_str_eid As String) As Boolean
            If p_int_estadoBuscado <= 0 Then Return False
            If p_int_estadoActual = p_int_estadoBuscado Then Return True
            Dim l_obj_cuenta As Object = f_obj_escalar("select count(*) from doc_flujoDocumento f where f.active = 1 and f.id_estadoTipoDocumento_origen = @actual" &
                " and f.id_estadoTipoDocumento_resultado = @buscado and (f.id_subtipoDocumento_origen = @id or f.id_subtipoDocumento_origen in (select id_subtipoDocumento from doc_documento where id = @id))",
                "@actual", p_int_estadoActual, "@buscado", p_int_estadoBuscado, "@id", p_int_idDocumento)
            Return f_int_valor(l_obj_cuenta) > 0
        End Function
        ''' <summary>El subtipo es de preliquidación (tipo de documento Preliquidacion).</summary>
        Public Shared Function f_bol_esPreliquidacion(ByVal p_obj_subtipo As capadatos.samm_datos.doc_subtipoDocumento, ByVal p_str_eid As String) As Boolean
            Return p_obj_subtipo IsNot Nothing AndAlso p_obj_subtipo.a_int_id_tipoDocumento = enu_tipoDocumento.Preliquidacion
        End Function
        Public Shared Function f_str_entregarRQ(p_int_1 As Integer, p_obj_2 As Object, p_dtt_3 As DataTable, p_int_4 As Integer, p_obj_5 As Object, p_obj_6 As Object, p_obj_7 As Object, Optional p_str_8 As String = Nothing, Optional p_str_9 As String = Nothing, Optional p_int_10 As Integer = Nothing) As String
            Throw New NotImplementedException("f_str_entregarRQ: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dbl_cobrar(p_obj_1 As capadatos.samm_datos.cat_catalogo, p_obj_2 As capadatos.samm_datos.doc_itemDocumento, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, Optional p_int_6 As Integer = Nothing) As Double
            Throw New NotImplementedException("f_dbl_cobrar: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Estados a los que se puede pasar desde el estado dado según los flujos (doc_flujoDocumento) de cualquier subtipo.</summary>
        Public Shared Function f_dtt_estadosDisponiblesParaCerrar(ByVal p_int_idEstado As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select distinct e.id, e.estadoTipoDocumento, e.estadoTipoDocumento_codigo, e.orden from doc_flujoDocumento f inner join doc_estadoTipoDocumento e on e.id = f.id_estadoTipoDocumento_origen" &
                                   " where f.active = 1 and f.id_estadoTipoDocumento_resultado = @estado and e.active = 1 order by e.orden", "@estado", p_int_idEstado)
        End Function
        Public Shared Function f_str_cambiarEstadoDocumentoyReplicarItems(p_obj_1 As capadatos.samm_datos.doc_documento, p_str_2 As String, p_str_3 As String, p_str_4 As String, p_str_5 As String, p_int_6 As Integer) As String
            Throw New NotImplementedException("f_str_cambiarEstadoDocumentoyReplicarItems: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_CMM(p_int_1 As Integer, p_str_2 As String) As String
            Throw New NotImplementedException("f_str_CMM: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_ponderarItems(p_obj_1 As capadatos.samm_datos.doc_documento, p_obj_2 As Object, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_ponderarItems: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El documento se puede cancelar: no tiene documentos hijos abiertos.</summary>
        Public Shared Function f_bln_puedeCancelar(ByVal p_obj_documento As capadatos.samm_datos.doc_documento) As Boolean
            If p_obj_documento Is Nothing OrElse p_obj_documento.a_int_id <= 0 Then Return False
            Return f_int_hijosAbiertos(p_obj_documento.a_int_id) = 0
        End Function
        ''' <summary>Un documento del subtipo en el estado dado puede cerrarse: el estado es de cierre (CER) o un flujo del subtipo lleva de él a un estado CER.</summary>
        Public Shared Function f_bln_puedeCerrar(ByVal p_int_subtipo As Integer, ByVal p_int_estado As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_int_5 As Integer) As Boolean
            If f_str_valor(f_obj_escalar("select estadoTipoDocumento_codigo from doc_estadoTipoDocumento where id = @e", "@e", p_int_estado)).ToUpper() = "CER" Then Return True
            Return f_int_valor(f_obj_escalar("select count(*) from doc_flujoDocumento f inner join doc_estadoTipoDocumento e on e.id = f.id_estadoTipoDocumento_resultado" &
                                             " where f.active = 1 and f.id_subtipoDocumento_origen = @s and (f.id_estadoTipoDocumento_origen = @e or f.id_estadoTipoDocumento_origen = 0) and e.estadoTipoDocumento_codigo = 'CER'",
                                             "@s", p_int_subtipo, "@e", p_int_estado)) > 0
        End Function
        Public Shared Function f_bol_agregarSugeridosADocumento(p_str_1 As String, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As Boolean
            Throw New NotImplementedException("f_bol_agregarSugeridosADocumento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_bol_CreaDocumentoSinEstadoInicial(p_str_1 As String) As Boolean
            Throw New NotImplementedException("f_bol_CreaDocumentoSinEstadoInicial: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El ítem es de un tempario: su ítem superior es un tempario (en cualquier nivel hacia arriba).</summary>
        Public Shared Function f_bol_perteneceATempario(ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento, ByVal p_str_eid As String) As Boolean
            If p_obj_item Is Nothing OrElse p_obj_item.a_int_id <= 0 Then Return False
            Dim l_lst As New HashSet(Of Integer)
            Dim l_int_superior As Integer = f_int_valor(f_obj_escalar("select id_itemDocumento_superior from doc_itemDocumento where id = @id", "@id", p_obj_item.a_int_id))
            While l_int_superior > 0 AndAlso l_lst.Add(l_int_superior)
                Dim l_dtt As DataTable = f_dtt_consultar("select id_catalogo, id_itemDocumento_superior from doc_itemDocumento where id = @id", "@id", l_int_superior)
                If l_dtt.Rows.Count = 0 Then Exit While
                If f_bol_esTempario(f_int_valor(l_dtt.Rows(0)(0))) Then Return True
                l_int_superior = f_int_valor(l_dtt.Rows(0)(1))
            End While
            Return False
        End Function
        ''' <summary>El padre del documento se puede cancelar: existe y el documento es su único hijo abierto.</summary>
        Public Shared Function f_bol_puedeCancelarPadre(ByVal p_int_idDocumento As Integer) As Boolean
            Dim l_int_padre As Integer = f_int_valor(f_obj_escalar("select id_documento from doc_documento where id = @id", "@id", p_int_idDocumento))
            If l_int_padre <= 0 Then Return False
            Return f_int_hijosAbiertos(l_int_padre) <= 1
        End Function
        ''' <summary>Hay un flujo activo desde el subtipo y estado de origen (o desde cualquier estado) hacia alguno de los subtipos destino (lista separada por coma).</summary>
        Public Function f_bol_puedeCreardocumento(ByVal p_int_subtipoOrigen As Integer, ByVal p_str_subtiposDestino As String, ByVal p_int_estadoOrigen As Integer) As Boolean
            Dim l_lst As New List(Of String)
            For Each l_str As String In If(p_str_subtiposDestino, "").Split(","c)
                If IsNumeric(l_str) Then l_lst.Add(CInt(l_str).ToString())
            Next
            If l_lst.Count = 0 Then Return False
            Return f_int_valor(f_obj_escalar("select count(*) from doc_flujoDocumento where active = 1 and id_subtipoDocumento_origen = @s and (id_estadoTipoDocumento_origen = @e or id_estadoTipoDocumento_origen = 0)" &
                                             " and id_subtipoDocumento_destino in (" & String.Join(",", l_lst) & ")", "@s", p_int_subtipoOrigen, "@e", p_int_estadoOrigen)) > 0
        End Function
        ''' <summary>Comentarios del documento que no responden a otro (los que abren conversación), del más reciente al más antiguo.</summary>
        Public Shared Function f_dtt_comentariosPadres(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select * from doc_documentoComentario where id_documento = @d and active = 1 and coalesce(id_documentoComentario, 0) = 0 order by fechaCreacion desc, id desc", "@d", p_int_idDocumento)
        End Function
        ''' <summary>Comentarios de las versiones anteriores del documento (sus documentos padre), del más reciente al más antiguo.</summary>
        Public Shared Function f_dtt_comentariosVersionesAnteriores(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
            Dim l_lst As New List(Of Integer)
            Dim l_int_actual As Integer = f_int_valor(f_obj_escalar("select id_documento from doc_documento where id = @id", "@id", p_int_idDocumento))
            While l_int_actual > 0 AndAlso Not l_lst.Contains(l_int_actual)
                l_lst.Add(l_int_actual)
                l_int_actual = f_int_valor(f_obj_escalar("select id_documento from doc_documento where id = @id", "@id", l_int_actual))
            End While
            If l_lst.Count = 0 Then l_lst.Add(0)
            Return f_dtt_consultar("select * from doc_documentoComentario where active = 1 and id_documento in (" & String.Join(",", l_lst) & ") order by fechaCreacion desc, id desc")
        End Function
        ''' <summary>Estructura de la tabla con que las páginas envían los ítems editados a f_str_guardarDetalleDocumento.</summary>
        Public Shared Function f_dtt_tablaParaActualizarItems() As DataTable
            Dim l_dtt As New DataTable("items")
            For Each l_str As String In {"id", "id_sup", "item", "nivel", "id_listaprecio", "cantAuxiliar", "vlrlista", "vlrbase", "porcedescuento", "descuento", "precio",
                                         "cantidad", "cantidadPadre", "porciva", "urgente", "costear", "id_catalogo", "id_centroCosto", "id_incoterm", "margenPlaneado", "porcentajeMargen"}
                l_dtt.Columns.Add(l_str, GetType(Object))
            Next
            Return l_dtt
        End Function
        ''' <summary>Cómo se calcula el margen de los ítems (gen_config general/calcular_margen_doc, valor numérico de enu_calcularMargen).</summary>
        Public Shared Function f_enu_obtenerCalculoMargen(ByVal p_str_eid As String) As samm_logica.enu_calcularMargen
            Dim l_str_valor As String = Aplicacion.f_str_parametroGeneral(enu_config.calcular_margen_doc.ToString, "general", p_str_eid)
            If IsNumeric(l_str_valor) AndAlso [Enum].IsDefined(GetType(enu_calcularMargen), CInt(l_str_valor)) Then Return CType(CInt(l_str_valor), enu_calcularMargen)
            Dim l_enu As enu_calcularMargen
            If [Enum].TryParse(l_str_valor, True, l_enu) Then Return l_enu
            Return enu_calcularMargen.ninguna
        End Function
        ''' <summary>
        ''' Crea en el documento un ítem del catálogo (nombre, código y precio de venta del catálogo, cantidad 1) bajo el ítem
        ''' superior dado. Devuelve el id del ítem o 0 si no se pudo crear.
        ''' </summary>
        Public Shared Function f_int_crearItemDocumento(ByVal p_int_idCatalogo As Integer, ByVal p_int_idSuperior As Integer, ByVal p_int_idDocumento As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Integer
            Dim l_dtt As DataTable = f_dtt_consultar("select catalogo, codigoInventario, coalesce(precioVenta, 0) as precio from cat_catalogo where id = @c", "@c", p_int_idCatalogo)
            If l_dtt.Rows.Count = 0 Then Return 0
            Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(p_int_usuario)
            With l_obj_item
                .a_int_id_documento = p_int_idDocumento
                .a_int_id_catalogo = p_int_idCatalogo
                .a_int_id_itemDocumento_superior = p_int_idSuperior
                .a_str_itemDocumento = f_str_valor(l_dtt.Rows(0)("catalogo"))
                .a_str_itemDocumento_codigo = f_str_valor(l_dtt.Rows(0)("codigoInventario"))
                .a_dbl_cantidadPlaneado = 1
                .a_dbl_valorUnitarioPlaneado = CDbl(l_dtt.Rows(0)("precio"))
            End With
            If f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, True) <> "" Then Return 0
            Return l_obj_item.a_int_id
        End Function
        ''' <summary>Id del documento por su número ("PREFIJO-123", "PREFIJO123" o "123"); 0 si no existe.</summary>
        Public Shared Function f_int_idDocXnumero(ByVal p_obj_numero As Object, ByVal p_str_eid As String) As Integer
            Dim l_str_numero As String = f_str_valor(p_obj_numero).Trim()
            If l_str_numero = "" Then Return 0
            Dim l_obj_coincidencia As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_numero, "^(.*?)[- ]?(\d+)$")
            If Not l_obj_coincidencia.Success Then Return 0
            Dim l_str_prefijo As String = l_obj_coincidencia.Groups(1).Value.Trim()
            Dim l_str_sql As String = "select id from doc_documento where active = 1 and documento_numero = @numero"
            If l_str_prefijo <> "" Then l_str_sql &= " and prefijo = @prefijo"
            If Not String.IsNullOrEmpty(p_str_eid) Then l_str_sql &= " and eid = @eid"
            Return f_int_valor(f_obj_escalar(l_str_sql & " order by id desc", "@numero", CInt(l_obj_coincidencia.Groups(2).Value), "@prefijo", l_str_prefijo, "@eid", p_str_eid))
        End Function
        ''' <summary>Versión de una cotización hecha desde otra: una más que la mayor versión de las cotizaciones hechas desde la misma.</summary>
        Public Shared Function f_int_versionCotizacion(ByVal p_obj_origen As capadatos.samm_datos.doc_documento, ByVal p_str_eid As String) As String
            If p_obj_origen Is Nothing OrElse p_obj_origen.a_int_id <= 0 Then Return "1"
            Dim l_int_hermanas As Integer = f_int_valor(f_obj_escalar("select count(*) from doc_documento where id_documento = @id and id_tipoDocumento = @tipo and active = 1",
                                                                      "@id", p_obj_origen.a_int_id, "@tipo", CInt(enu_tipoDocumento.cotizacion)))
            Return (l_int_hermanas + 2).ToString()
        End Function
        Public Function f_str_agregarItemsTempario(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_enu_4 As samm_logica.enu_tipoDocumento, p_dbl_5 As Double, p_dbl_6 As Double, p_str_7 As String, p_str_8 As String, p_int_9 As Integer) As String
            Throw New NotImplementedException("f_str_agregarItemsTempario: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' Asocia el documento al documento padre dado (o lo desasocia con p_bol_asociar = False). No se asocia a sí mismo ni a
        ''' un documento que dependa de él: entonces devuelve el mensaje dado. Devuelve "" si quedó hecho.
        ''' </summary>
        Public Shared Function f_str_AsociarDesasociarDOCPADRE(ByVal p_int_idDocumento As Integer, ByVal p_int_idPadre As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_asociar As Boolean, ByVal p_str_mensaje As String) As String
            Dim l_int_padre As Integer = If(p_bol_asociar, p_int_idPadre, 0)
            If p_bol_asociar Then
                If p_int_idPadre <= 0 OrElse p_int_idPadre = p_int_idDocumento Then Return p_str_mensaje
                Dim l_lst As New HashSet(Of Integer)
                Dim l_int_actual As Integer = p_int_idPadre
                While l_int_actual > 0 AndAlso l_lst.Add(l_int_actual)
                    If l_int_actual = p_int_idDocumento Then Return p_str_mensaje
                    l_int_actual = f_int_valor(f_obj_escalar("select id_documento from doc_documento where id = @id", "@id", l_int_actual))
                End While
            End If
            Try
                f_int_ejecutar("update doc_documento set id_documento = @p, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@p", l_int_padre, "@ahora", Now, "@u", p_int_usuario, "@id", p_int_idDocumento)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Datos del solicitante (nombre, seg_cargo_cargo, email) cuando el subtipo carga el solicitante
        ''' (doc_subtipoDocumento.cargarSolicitante): el usuario que creó el documento o, si es nuevo, el usuario dado.
        ''' Nothing si el subtipo no lo carga.
        ''' </summary>
        Public Shared Function f_str_cargarSolicitante(ByVal p_int_idDocumento As Integer, ByVal p_int_subtipo As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As DataTable
            If Not f_bol_valor(f_obj_escalar("select cargarSolicitante from doc_subtipoDocumento where id = @s", "@s", p_int_subtipo)) Then Return Nothing
            Dim l_int_usuario As Integer = p_int_usuario
            If p_int_idDocumento > 0 Then
                Dim l_int_creo As Integer = f_int_valor(f_obj_escalar("select id_usuario_creo from doc_documento where id = @d", "@d", p_int_idDocumento))
                If l_int_creo > 0 Then l_int_usuario = l_int_creo
            End If
            Return f_dtt_consultar("select u.nombre, coalesce(c.cargo, '') as seg_cargo_cargo, coalesce(u.email, '') as email from seg_usuario u left join seg_cargo c on c.id = u.id_cargo where u.id = @u", "@u", l_int_usuario)
        End Function
        ''' <summary>Elimina (inactiva) el ítem del documento y totaliza el documento. Devuelve "" o el error.</summary>
        Public Shared Function f_str_eliminarItemDocumento(ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento, ByVal p_int_usuario As Integer) As String
            If p_obj_item Is Nothing OrElse p_obj_item.a_int_id <= 0 Then Return ""
            Dim l_int_documento As Integer = f_int_valor(f_obj_escalar("select id_documento from doc_itemDocumento where id = @id", "@id", p_obj_item.a_int_id))
            p_obj_item.a_bol_active = False
            Dim l_str_resultado As String = p_obj_item.f_strActivar(Nothing)
            If l_str_resultado <> "" Then Return l_str_resultado
            Return f_str_totalizarDocumento(l_int_documento, True, "", p_int_usuario)
        End Function
        ''' <summary>Marca el comentario (y sus respuestas) como finalizado o no según el valor dado ("True"/"False"). Devuelve "" o el error.</summary>
        Public Function f_str_finalizarComentarios(ByVal p_int_idComentario As Integer, ByVal p_str_finalizado As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                Dim l_int_valor As Integer = If(f_bol_valor(p_str_finalizado), 1, 0)
                f_int_ejecutar("update doc_documentoComentario set finalizado = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id or id_documentoComentario = @id",
                               "@f", l_int_valor, "@ahora", Now, "@u", p_int_usuario, "@id", p_int_idComentario)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        Public Function f_str_InhabilitarContacto(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String, p_str_4 As String) As String
            Throw New NotImplementedException("f_str_InhabilitarContacto: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_insertarItemContrato(p_obj_1 As capadatos.samm_datos.cnt_visitaFija, p_obj_2 As capadatos.samm_datos.doc_documento_ot, p_str_3 As String, p_str_4 As String, p_int_5 As Integer) As String
            Throw New NotImplementedException("f_str_insertarItemContrato: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_replicarItemsCierreMasivoOTS(p_int_1 As Integer, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_str_5 As String, p_str_6 As String, p_str_7 As String, p_str_8 As String, p_dtt_9 As DataTable) As String
            Throw New NotImplementedException("f_str_replicarItemsCierreMasivoOTS: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Hay documentos de la empresa con el subtipo.</summary>
        Public Shared Function f_bln_existeDocumentoXsubtipoDoc(ByVal p_int_subtipo As Integer, ByVal p_str_eid As String) As Boolean
            Dim l_str_sql As String = "select count(*) from doc_documento where id_subtipoDocumento = @s"
            If Not String.IsNullOrEmpty(p_str_eid) Then l_str_sql &= " and eid = @eid"
            Return f_int_valor(f_obj_escalar(l_str_sql, "@s", p_int_subtipo, "@eid", p_str_eid)) > 0
        End Function
        ''' <summary>El documento puede pasar a un estado de cierre (CER) desde su estado actual, para el perfil.</summary>
        Public Shared Function f_bln_puedeCerrarXreglasEstado(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_str_perfil As String, ByVal p_str_eid As String) As Boolean
            If p_obj_documento Is Nothing OrElse p_obj_documento.a_int_id <= 0 Then Return False
            For Each l_drw As DataRow In f_dtt_estadosDocumentoActual(p_obj_documento.a_int_id, 0, p_str_eid, f_int_valor(p_str_perfil)).Rows
                If String.Equals(f_str_valor(l_drw("estadoTipoDocumento_codigo")), "CER", StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function
        ''' <summary>El documento tiene elementos pendientes sin olvidar (doc_pendienteDocumento).</summary>
        Public Shared Function f_bol_comentariosPendientes(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from doc_pendienteDocumento where id_documento = @id and active = 1 and coalesce(olvidar, 0) = 0", "@id", p_int_idDocumento)) > 0
        End Function
        ''' <summary>El consecutivo del subtipo no es menor que el mayor número ya usado por sus documentos.</summary>
        Public Shared Function f_bol_consecutivoValido(ByVal p_obj_subtipo As capadatos.samm_datos.doc_subtipoDocumento, ByVal p_str_eid As String) As Boolean
            If p_obj_subtipo Is Nothing OrElse p_obj_subtipo.a_int_id <= 0 Then Return True
            Dim l_int_maximo As Integer = f_int_valor(f_obj_escalar("select max(documento_numero) from doc_documento where id_subtipoDocumento = @s", "@s", p_obj_subtipo.a_int_id))
            Return p_obj_subtipo.a_int_consecutivo >= l_int_maximo
        End Function
        Public Shared Function f_bol_itemsPadreEnDocActual(p_obj_1 As capadatos.samm_datos.doc_documento, p_str_2 As String) As Boolean
            Throw New NotImplementedException("f_bol_itemsPadreEnDocActual: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Los documentos del tipo llevan equipo (su tabla tiene id_equipo).</summary>
        Public Shared Function f_bol_tieneEquipo(ByVal p_int_tipoDocumento As Integer) As Boolean
            Return f_bol_tipoTieneColumna(p_int_tipoDocumento, "id_equipo")
        End Function
        ''' <summary>Los documentos del tipo llevan sucursal (su tabla tiene id_sucursal).</summary>
        Public Shared Function f_bol_tieneSucursal(ByVal p_int_tipoDocumento As Integer) As Boolean
            Return f_bol_tipoTieneColumna(p_int_tipoDocumento, "id_sucursal")
        End Function
        ''' <summary>El documento tiene ítems activos que son temparios.</summary>
        Public Shared Function f_bol_tieneTemparios(ByVal p_obj_idDocumento As Object, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento i inner join cat_catalogo c on c.id = i.id_catalogo where i.id_documento = @d and i.active = 1 and c.id_tipoCatalogo = @t",
                                             "@d", f_int_valor(p_obj_idDocumento), "@t", CInt(enu_tipoCatalogo.TEMPARIO))) > 0
        End Function
        Public Shared Function f_bol_tieneTempariosFacturaTodo(p_obj_1 As Object, p_str_2 As String) As Boolean
            Throw New NotImplementedException("f_bol_tieneTempariosFacturaTodo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dbl_cantidadSolicitadaItemsHermanos(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String) As Double
            Throw New NotImplementedException("f_dbl_cantidadSolicitadaItemsHermanos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dbl_sumatoriaItemsFacturaTodo(p_int_1 As Integer, p_str_2 As String, p_int_3 As Integer) As Double
            Throw New NotImplementedException("f_dbl_sumatoriaItemsFacturaTodo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_caracteristicas(p_int_1 As Integer, p_str_2 As String) As DataTable
            Throw New NotImplementedException("f_dtt_caracteristicas: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_caracteristicasXSubtipo(p_int_1 As Integer, p_str_2 As String) As DataTable
            Throw New NotImplementedException("f_dtt_caracteristicasXSubtipo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_datosDocPadre(p_obj_1 As Object, p_int_2 As Integer, p_str_3 As String) As DataTable
            Throw New NotImplementedException("f_dtt_datosDocPadre: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_obtenerGenealogiaXItemsDocumentoXSuperior_desc(p_str_1 As String, p_obj_2 As Object, p_str_3 As String, p_int_4 As Integer) As DataTable
            Throw New NotImplementedException("f_dtt_obtenerGenealogiaXItemsDocumentoXSuperior_desc: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Subtipos activos del tipo de documento.</summary>
        Public Function f_dtt_obtenerSubtipodocumento(ByVal p_enu_tipo As samm_logica.enu_tipoDocumento) As DataTable
            Return f_dtt_consultar("select id, subtipoDocumento, prefijo from doc_subtipoDocumento where id_tipoDocumento = @t and active = 1 order by subtipoDocumento", "@t", CInt(p_enu_tipo))
        End Function
        Public Shared Function f_int_crearOT(p_obj_1 As capadatos.samm_datos.doc_documento_ot, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_int_5 As Integer, p_str_6 As String, p_str_7 As String, p_str_8 As String) As Integer
            Throw New NotImplementedException("f_int_crearOT: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Total de órdenes de trabajo del equipo (como texto).</summary>
        Public Shared Function f_int_totalOTs(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As String
            Return f_int_documentosEquipo(p_int_idEquipo, enu_tipoDocumento.ot, False).ToString()
        End Function
        ''' <summary>Como f_int_validaReplicarItemsEnFlujoDocumento, para las actividades (replicarItemsActividades).</summary>
        Public Shared Function f_int_validaReplicarItemsActividadesEnFlujoDocumento(ByVal p_int_subtipoOrigen As Integer, ByVal p_int_estadoOrigen As Integer, ByVal p_str_subtipoDestino As String, ByVal p_str_eid As String) As samm_logica.enu_replicarItems
            Return CType(f_int_valorFlujo("replicarItemsActividades", p_int_subtipoOrigen, p_int_estadoOrigen, p_str_subtipoDestino), enu_replicarItems)
        End Function
        ''' <summary>
        ''' Genealogía hacia abajo de cada ítem del documento: los ítems que lo tienen como superior (nivel 2),
        ''' los hijos de éstos (nivel 3), etc. Solo se devuelven los ítems que tienen descendientes.
        ''' </summary>
        Public Shared Function f_lst_obtenerGenealogiaXDocumento_desc(ByVal p_obj_idDocumento As Object, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Task(Of List(Of ItemDocumentoModels.GenealogiaItemDocumento))
            Dim l_lst As New List(Of ItemDocumentoModels.GenealogiaItemDocumento)
            Dim l_dtt_items As DataTable = f_dtt_consultar("select id from doc_itemDocumento where active = 1 and id_documento = @doc order by id", "@doc", f_int_valor(p_obj_idDocumento))
            For Each l_drw_item As DataRow In l_dtt_items.Rows
                Dim l_obj_genealogia As New ItemDocumentoModels.GenealogiaItemDocumento With {.id_itemDocumento = f_int_valor(l_drw_item("id"))}
                Dim l_lst_vistos As New HashSet(Of Integer) From {l_obj_genealogia.id_itemDocumento}
                s_agregarDescendientes(l_obj_genealogia, l_obj_genealogia.id_itemDocumento, 2, l_lst_vistos)
                If l_obj_genealogia.genealogia.Count > 0 Then l_lst.Add(l_obj_genealogia)
            Next
            Return Task.FromResult(l_lst)
        End Function
        ''' <summary>Genealogía hacia arriba de un ítem: su ítem superior, el superior de éste, etc. (nivel 2, 3...).</summary>
        Public Shared Function f_obj_obtenerGenealogia_asc(ByVal p_obj_idItem As Object, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Task(Of ItemDocumentoModels.GenealogiaItemDocumento)
            Dim l_obj_genealogia As New ItemDocumentoModels.GenealogiaItemDocumento With {.id_itemDocumento = f_int_valor(p_obj_idItem)}
            Dim l_dtt As DataTable = f_dtt_consultar(c_str_sqlGenealogia & "i.id = @id", "@id", l_obj_genealogia.id_itemDocumento)
            Dim l_int_nivel As Integer = 1
            Dim l_lst_vistos As New HashSet(Of Integer) From {l_obj_genealogia.id_itemDocumento}
            While l_dtt.Rows.Count > 0
                Dim l_int_superior As Integer = f_int_valor(l_dtt.Rows(0)("id_itemDocumento_superior"))
                If l_int_superior <= 0 OrElse Not l_lst_vistos.Add(l_int_superior) Then Exit While
                l_dtt = f_dtt_consultar(c_str_sqlGenealogia & "i.id = @id", "@id", l_int_superior)
                If l_dtt.Rows.Count = 0 Then Exit While
                l_int_nivel += 1
                l_obj_genealogia.genealogia.Add(f_obj_itemGenealogia(l_dtt.Rows(0), l_int_nivel))
            End While
            Return Task.FromResult(l_obj_genealogia)
        End Function
        Public Shared Function f_str_accionesAlCrearDocumento1(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_accionesAlCrearDocumento1: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_actualizarDocumentosDespuesDePreguntar(p_int_1 As Integer, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_str_5 As String, p_str_6 As String, p_enu_7 As samm_logica.enu_actualizaDocumentosPadre) As String
            Throw New NotImplementedException("f_str_actualizarDocumentosDespuesDePreguntar: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_agregarHistoricoContratos(p_obj_1 As capadatos.samm_datos.doc_documento_solicitud, p_int_2 As Integer, p_str_3 As String, p_str_4 As String, p_int_5 As Integer, p_str_6 As String, p_bol_7 As Boolean) As String
            Throw New NotImplementedException("f_str_agregarHistoricoContratos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_calcularCantidadSolicitada(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String) As String
            Throw New NotImplementedException("f_str_calcularCantidadSolicitada: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_camposOcultosSolicitud(p_str_1 As String) As String
            Throw New NotImplementedException("f_str_camposOcultosSolicitud: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_CrearSolicitudAyuda(p_str_1 As String, p_int_2 As Integer, p_str_3 As String, p_str_4 As String) As String
            Throw New NotImplementedException("f_str_CrearSolicitudAyuda: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_ejecutarRepuestos(p_int_1 As Integer, p_dtt_2 As DataTable, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_ejecutarRepuestos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_eliminarMotivoCambioEstado(p_obj_1 As Object, p_int_2 As Integer) As String
            Throw New NotImplementedException("f_str_eliminarMotivoCambioEstado: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_establecerOrdenIns(p_obj_1 As capadatos.samm_datos.doc_estadoTipoDocumento, p_str_2 As String, p_int_3 As Integer) As String
            Throw New NotImplementedException("f_str_establecerOrdenIns: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_establecerOrdenUpd(p_obj_1 As capadatos.samm_datos.doc_estadoTipoDocumento, p_int_2 As Integer, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_establecerOrdenUpd: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Órdenes de trabajo abiertas del equipo (como texto).</summary>
        Public Shared Function f_str_numeroDocumentosOTCurso(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As String
            Return f_int_documentosEquipo(p_int_idEquipo, enu_tipoDocumento.ot, True).ToString()
        End Function
        ''' <summary>Solicitudes abiertas del equipo (como texto).</summary>
        Public Shared Function f_str_numeroDocumentosSOLCurso(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As String
            Return f_int_documentosEquipo(p_int_idEquipo, enu_tipoDocumento.solicitud, True).ToString()
        End Function
        Public Shared Function f_str_recibirOC(p_int_1 As Integer, p_int_2 As Integer, p_dtt_3 As DataTable, p_int_4 As Integer, p_str_5 As String, p_str_6 As String, p_int_7 As Integer, p_str_8 As String, p_str_9 As String) As String
            Throw New NotImplementedException("f_str_recibirOC: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_recostear(p_int_1 As Integer, p_bol_2 As Boolean, p_bol_3 As Boolean, p_bol_4 As Boolean, p_bol_5 As Boolean, p_int_6 As Integer, p_str_7 As String) As String
            Throw New NotImplementedException("f_str_recostear: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_validarCategoriasSinHijos(p_obj_1 As Object, p_dtt_2 As DataTable, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_validarCategoriasSinHijos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Sub s_aprobarCotizacion(p_int_1 As Integer, p_enu_2 As capadatos.enu_estadoDocumento, p_bol_3 As Boolean, p_int_4 As Integer, p_int_5 As Integer, p_bol_6 As Boolean, p_int_7 As Integer, p_int_8 As Integer, p_str_9 As String, p_int_10 As Integer, p_str_11 As String, p_str_12 As String, p_bol_13 As Boolean, p_str_14 As String)
            Throw New NotImplementedException("s_aprobarCotizacion: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Sub s_aprobarCotizacionOT(p_str_1 As String, p_bol_2 As Boolean, p_bol_3 As Boolean, p_int_4 As Integer, p_str_5 As String, p_bol_6 As Boolean, p_int_7 As Integer, p_int_8 As Integer, p_bol_9 As Boolean, p_str_10 As String, p_str_11 As String, p_str_12 As String, p_int_13 As Integer, p_str_14 As String, p_str_15 As String, p_bol_16 As Boolean, p_str_17 As String)
            Throw New NotImplementedException("s_aprobarCotizacionOT: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Sub s_copiarReglasDeFlujoDocumento(p_obj_1 As capadatos.samm_datos.doc_estadoTipoDocumento, p_str_2 As String, p_int_3 As Integer)
            Throw New NotImplementedException("s_copiarReglasDeFlujoDocumento: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Sub s_precargarInfoFormN()
            Throw New NotImplementedException("s_precargarInfoFormN: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Function s_soloaprobarCotizacion(p_int_1 As Integer, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_str_5 As String, p_str_6 As String, p_bol_7 As Boolean, p_str_8 As String, p_strV_9 As String()) As String
            Throw New NotImplementedException("s_soloaprobarCotizacion: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function s_verificarAprobarCotizacion(p_int_1 As Integer, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_str_5 As String, p_str_6 As String) As String
            Throw New NotImplementedException("s_verificarAprobarCotizacion: no está implementada en esta versión de samm_logica.")
        End Function
        Private Shared Function f_str_filtroEmpresa(ByVal p_str_alias As String, ByVal p_str_eid As String) As String
            If String.IsNullOrEmpty(p_str_eid) Then Return ""
            Return " and " & p_str_alias & "eid = @eid"
        End Function
        Private Const c_str_sqlGenealogia As String = "select i.id as id_itemDocumento, i.id_documento, i.id_itemDocumento_superior, e.estadoTipoDocumento_codigo as id_estadoDocumento," &
            " concat(d.prefijo, '-', d.documento_numero) as documento_withLink, i.itemDocumento, i.cantidadPlaneado, i.cantidadEjecutado, e.estadoTipoDocumento as estado" &
            " from doc_itemDocumento i inner join doc_documento d on d.id = i.id_documento left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento" &
            " where i.active = 1 and "
        Private Shared Function f_obj_itemGenealogia(ByVal p_drw As DataRow, ByVal p_int_nivel As Integer) As ItemDocumentoModels.DataItemsDocumento
            Return New ItemDocumentoModels.DataItemsDocumento With {
                .id_itemDocumento = f_int_valor(p_drw("id_itemDocumento")),
                .id_documento = f_int_valor(p_drw("id_documento")),
                .id_estadoDocumento = f_str_valor(p_drw("id_estadoDocumento")),
                .id_nivelJerarquico = p_int_nivel,
                .datosAdicionales = p_drw}
        End Function
        Private Shared Sub s_agregarDescendientes(ByVal p_obj_genealogia As ItemDocumentoModels.GenealogiaItemDocumento, ByVal p_int_idItem As Integer, ByVal p_int_nivel As Integer, ByVal p_lst_vistos As HashSet(Of Integer))
            Dim l_dtt As DataTable = f_dtt_consultar(c_str_sqlGenealogia & "i.id_itemDocumento_superior = @id order by i.id", "@id", p_int_idItem)
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_int_id As Integer = f_int_valor(l_drw("id_itemDocumento"))
                If Not p_lst_vistos.Add(l_int_id) Then Continue For
                p_obj_genealogia.genealogia.Add(f_obj_itemGenealogia(l_drw, p_int_nivel))
                s_agregarDescendientes(p_obj_genealogia, l_int_id, p_int_nivel + 1, p_lst_vistos)
            Next
        End Sub
        ''' <summary>Calcula descuento, subtotal, iva y total planeados y ejecutados de un ítem.</summary>
        Friend Shared Sub s_calcularItem(ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento)
            With p_obj_item
                Dim l_dbl_bruto As Double = .a_dbl_cantidadPlaneado * .a_dbl_valorUnitarioPlaneado
                .a_dbl_dtoPlaneado = Math.Round(l_dbl_bruto * .a_dbl_porcdto / 100, 6)
                .a_dbl_subtotalPlaneado = l_dbl_bruto - .a_dbl_dtoPlaneado
                .a_dbl_ivaPlaneado = Math.Round(.a_dbl_subtotalPlaneado * .a_dbl_porciva / 100, 6)
                .a_dbl_totalPlaneado = .a_dbl_subtotalPlaneado + .a_dbl_ivaPlaneado
                l_dbl_bruto = .a_dbl_cantidadEjecutado * .a_dbl_valorUnitarioEjecutado
                .a_dbl_dtoEjecutado = Math.Round(l_dbl_bruto * .a_dbl_porcdto / 100, 6)
                .a_dbl_subtotalEjecutado = l_dbl_bruto - .a_dbl_dtoEjecutado
                .a_dbl_ivaEjecutado = Math.Round(.a_dbl_subtotalEjecutado * .a_dbl_porciva / 100, 6)
                .a_dbl_totalEjecutado = .a_dbl_subtotalEjecutado + .a_dbl_ivaEjecutado
            End With
        End Sub
        Private Shared Function f_str_cambiarEstado(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_int_idEstado As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String,
                                                    ByVal p_int_usuario As Integer, ByVal p_str_notas As String, ByVal p_dat_cierre As Date) As String
            If p_obj_documento Is Nothing OrElse p_obj_documento.a_int_id <= 0 OrElse p_int_idEstado <= 0 Then Return "Documento o estado no válido"
            Dim l_int_id As Integer = p_obj_documento.a_int_id
            Dim l_dtt_estado As DataTable = f_dtt_consultar("select id_tipoDocumento, estadoTipoDocumento_codigo, observacionesObligatorio from doc_estadoTipoDocumento where id = @id and active = 1", "@id", p_int_idEstado)
            Dim l_dtt_doc As DataTable = f_dtt_consultar("select id_tipoDocumento, id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_id)
            If l_dtt_estado.Rows.Count = 0 OrElse l_dtt_doc.Rows.Count = 0 Then Return "Documento o estado no válido"
            If f_int_valor(l_dtt_estado.Rows(0)("id_tipoDocumento")) <> f_int_valor(l_dtt_doc.Rows(0)("id_tipoDocumento")) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
            End If
            If f_int_valor(l_dtt_doc.Rows(0)("id_estadoTipoDocumento")) = p_int_idEstado Then Return ""
            If Not f_bol_perfilPuedeUsarEstado(p_int_idEstado, p_int_usuario) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "permisoInvalido")
            End If
            If f_bol_valor(l_dtt_estado.Rows(0)("observacionesObligatorio")) AndAlso String.IsNullOrWhiteSpace(p_str_notas) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "observacionObligatorio")
            End If
            Try
                Dim l_bol_cierra As Boolean = String.Equals(f_str_valor(l_dtt_estado.Rows(0)("estadoTipoDocumento_codigo")), "CER", StringComparison.OrdinalIgnoreCase)
                Dim l_dat_cierre As Date = If(p_dat_cierre = Date.MinValue OrElse p_dat_cierre.Year < 1901, Today, p_dat_cierre)
                f_int_ejecutar("update doc_documento set id_estadoTipoDocumento = @estado, fechaModificacion = @ahora, id_usuario_modifico = @usuario" &
                               If(l_bol_cierra, ", fechaCierre_ff = @cierre", "") & " where id = @id",
                               "@estado", p_int_idEstado, "@ahora", Now, "@usuario", p_int_usuario, "@cierre", l_dat_cierre, "@id", l_int_id)
                f_int_ejecutar("insert into doc_documento_estadoTipoDocumento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_estadoTipoDocumento, notas)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @usuario, @usuario, @id, @estado, @notas)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@usuario", p_int_usuario, "@id", l_int_id, "@estado", p_int_idEstado, "@notas", p_str_notas)
                p_obj_documento.a_int_id_estadoTipoDocumento = p_int_idEstado
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Si el estado tiene perfiles asignados, el perfil del usuario debe estar entre ellos; el administrador siempre puede.
        Private Shared Function f_bol_perfilPuedeUsarEstado(ByVal p_int_idEstado As Integer, ByVal p_int_usuario As Integer) As Boolean
            Dim l_dtt As DataTable = f_dtt_consultar("select id_perfil from doc_estadoTipoDocumento_perfil where id_estadoTipoDocumento = @estado and active = 1", "@estado", p_int_idEstado)
            If l_dtt.Rows.Count = 0 Then Return True
            Dim l_int_perfil As Integer = f_int_valor(f_obj_escalar("select id_perfil from seg_usuario where id = @id", "@id", p_int_usuario))
            If l_int_perfil = enu_useType.Administrador Then Return True
            For Each l_drw As DataRow In l_dtt.Rows
                If f_int_valor(l_drw(0)) = l_int_perfil Then Return True
            Next
            Return False
        End Function
        ' Flujo activo desde el subtipo y estado de origen (o desde cualquier estado, 0) hacia el subtipo destino (si se da).
        Private Shared Function f_int_valorFlujo(ByVal p_str_columna As String, ByVal p_int_subtipoOrigen As Integer, ByVal p_int_estadoOrigen As Integer, ByVal p_obj_subtipoDestino As Object) As Integer
            Dim l_str_sql As String = "select " & p_str_columna & " from doc_flujoDocumento where active = 1 and id_subtipoDocumento_origen = @origen" &
                " and (id_estadoTipoDocumento_origen = @estado or id_estadoTipoDocumento_origen = 0)"
            Dim l_int_destino As Integer = If(IsNumeric(p_obj_subtipoDestino), CInt(p_obj_subtipoDestino), 0)
            If l_int_destino > 0 Then l_str_sql &= " and id_subtipoDocumento_destino = @destino"
            Return f_int_valor(f_obj_escalar(l_str_sql & " order by id_estadoTipoDocumento_origen desc, id", "@origen", p_int_subtipoOrigen, "@estado", p_int_estadoOrigen, "@destino", l_int_destino))
        End Function
        ' Documentos hijos (id_documento = padre) activos que no están cancelados ni cerrados.
        Private Shared Function f_int_hijosAbiertos(ByVal p_int_idDocumento As Integer) As Integer
            Return f_int_valor(f_obj_escalar("select count(*) from doc_documento d left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento" &
                                             " where d.id_documento = @id and d.active = 1 and coalesce(e.estadoTipoDocumento_codigo, '') not in ('CAN', 'CER')", "@id", p_int_idDocumento))
        End Function
        ' Documentos del tipo con el equipo (relación de traza EquipoRelacion); solo los abiertos si p_bol_abiertos.
        Private Shared Function f_int_documentosEquipo(ByVal p_int_idEquipo As Integer, ByVal p_int_tipo As Integer, ByVal p_bol_abiertos As Boolean) As Integer
            Return f_int_valor(f_obj_escalar("select count(distinct d.id) from doc_documento d inner join equ_trazabilidad t on t.id_documento = d.id and t.active = 1 and t.id_tipoTrazabilidad = @rel" &
                " left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.active = 1 and d.id_tipoDocumento = @tipo and t.id_equipo = @e" &
                If(p_bol_abiertos, " and coalesce(e.estadoTipoDocumento_codigo, '') not in ('CAN', 'CER')", ""),
                "@rel", CInt(enu_tipoTrazabilidad.EquipoRelacion), "@tipo", p_int_tipo, "@e", p_int_idEquipo))
        End Function
        ' La tabla del tipo de documento (doc_documento.<nombre del tipo>) tiene la columna.
        Private Shared Function f_bol_tipoTieneColumna(ByVal p_int_tipoDocumento As Integer, ByVal p_str_columna As String) As Boolean
            Dim l_str_tabla As String = "doc_documento." & CType(p_int_tipoDocumento, enu_tipoDocumento).ToString()
            Return f_int_valor(f_obj_escalar("select count(*) from information_schema.columns where table_schema = database() and table_name = @t and column_name = @c",
                                             "@t", l_str_tabla, "@c", p_str_columna)) > 0
        End Function
        Private Shared Function f_dbl_numero(ByVal p_obj As Object) As Double
            If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
            Return CDbl(p_obj)
        End Function
        Private Shared Function f_obj_columna(ByVal p_drw As DataRow, ByVal p_str_columna As String) As Object
            If Not p_drw.Table.Columns.Contains(p_str_columna) Then Return Nothing
            Return p_drw(p_str_columna)
        End Function
        ' El catálogo es un tempario (tipo de catálogo 4).
        Private Shared Function f_bol_esTempario(ByVal p_int_idCatalogo As Integer) As Boolean
            Return p_int_idCatalogo > 0 AndAlso f_int_valor(f_obj_escalar("select id_tipoCatalogo from cat_catalogo where id = @c", "@c", p_int_idCatalogo)) = enu_tipoCatalogo.TEMPARIO
        End Function
    End Class
