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
        Public Shared Function f_int_estadoDocumento(ByVal p_obj_codigo As Object, ByVal p_obj_tipoDocumento As Object, Optional ByVal p_str_eid As String = Nothing) As Integer
            Dim l_str_codigo As String = f_str_codigoEstado(p_obj_codigo)
            Dim l_int_tipo As Integer
            If IsNumeric(p_obj_tipoDocumento) OrElse TypeOf p_obj_tipoDocumento Is [Enum] Then
                l_int_tipo = CInt(p_obj_tipoDocumento)
            Else
                ' llamado con (tipo, código): se intercambian
                l_int_tipo = f_int_valor(p_obj_codigo)
                l_str_codigo = f_str_codigoEstado(p_obj_tipoDocumento)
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
        ''' Estados a los que puede pasar el documento: los de su tipo (si su subtipo tiene transiciones, solo los destinos de
        ''' las que salen de su estado actual: id_estadotipodocumento -> id_estadotipodocumento_destino), distintos del actual y permitidos al perfil (-1: sin filtrar por perfil), por orden.
        ''' </summary>
        Public Shared Function f_dtt_estadosDocumentoActual(ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_obj_perfil As Object) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar("select e.id, e.estadoTipoDocumento, e.estadoTipoDocumento_codigo, e.estadoTipoDocumento as estado, e.estadoTipoDocumento_codigo as codigo, e.orden, e.color, e.descripcion, e.afectaInventario, e.observacionesObligatorio, e.motivoObligatorio from doc_estadoTipoDocumento e inner join doc_documento d on d.id_tipoDocumento = e.id_tipoDocumento" &
                " where d.id = @doc and e.active = 1 and e.id <> coalesce(d.id_estadoTipoDocumento, 0)" &
                " and (not exists (select 1 from doc_estadoTipoDocumento_subtipoDocumento es where es.id_subtipoDocumento = d.id_subtipoDocumento and es.active = 1)" &
                " or e.id in (select es.id_estadotipodocumento_destino from doc_estadoTipoDocumento_subtipoDocumento es where es.id_subtipoDocumento = d.id_subtipoDocumento and es.id_estadoTipoDocumento = d.id_estadoTipoDocumento and es.active = 1))" &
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
        ''' <summary>
        ''' Entrega de una requisición: crea un documento de salida (subtipo dado, o el del flujo de la requisición hacia un
        ''' subtipo de salida) con las cantidades de la tabla (id del ítem de la requisición, entregar), descuenta la existencia
        ''' de la bodega, suma lo entregado a la cantidad ejecutada de cada ítem y, si queda todo entregado, pasa la requisición
        ''' al estado resultado del flujo. Llamada con 7 argumentos: (rq, tipo o subtipo, tabla, bodega, usuario, eid, uid);
        ''' con 9 o 10: (rq, subtipo, tabla, bodega, observaciones, código, usuario, eid, uid[, usuario que recibe]).
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_entregarRQ(ByVal p_int_idRQ As Integer, ByVal p_obj_subtipo As Object, ByVal p_dtt_items As DataTable, ByVal p_int_bodega As Integer, ByVal p_obj_5 As Object, ByVal p_obj_6 As Object, ByVal p_obj_7 As Object, Optional ByVal p_str_eid As String = Nothing, Optional ByVal p_str_uid As String = Nothing, Optional ByVal p_int_usuarioRecibe As Integer = Nothing) As String
            Dim l_obj_mov As New MovimientoInventario With {.a_int_idOrigen = p_int_idRQ, .a_int_subtipo = f_int_valor(p_obj_subtipo), .a_dtt_items = p_dtt_items, .a_int_bodega = p_int_bodega,
                                                             .a_str_columna = "entregar", .a_bol_salida = True, .a_int_tipoDestino = enu_tipoDocumento.salida, .a_int_usuarioRecibe = p_int_usuarioRecibe}
            s_leerArgumentosMovimiento(l_obj_mov, p_obj_5, p_obj_6, p_obj_7, p_str_eid, p_str_uid)
            Return f_str_moverInventario(l_obj_mov)
        End Function
        ''' <summary>
        ''' Valor unitario a cobrar del catálogo en el ítem: el precio de la lista de precios del ítem (o la dada) para el
        ''' catálogo (cat_catalogo_listaPrecio) o, si no tiene, el precio de venta del catálogo.
        ''' </summary>
        Public Shared Function f_dbl_cobrar(ByVal p_obj_catalogo As capadatos.samm_datos.cat_catalogo, ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento, ByVal p_int_tipoDocumento As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, Optional ByVal p_int_listaPrecio As Integer = Nothing) As Double
            If p_obj_catalogo Is Nothing OrElse p_obj_catalogo.a_int_id <= 0 Then Return 0
            Dim l_int_lista As Integer = If(p_int_listaPrecio > 0, p_int_listaPrecio, If(p_obj_item Is Nothing, 0, p_obj_item.a_int_id_listaprecio))
            If l_int_lista > 0 Then
                Dim l_obj_precio As Object = f_obj_escalar("select PrecioVenta from cat_catalogo_listaPrecio where id_catalogo = @c and id_listaPrecio = @l and active = 1 order by id desc", "@c", p_obj_catalogo.a_int_id, "@l", l_int_lista)
                If l_obj_precio IsNot Nothing AndAlso Not IsDBNull(l_obj_precio) Then Return f_dbl_numero(l_obj_precio)
            End If
            Return p_obj_catalogo.a_dbl_precioVenta
        End Function
        ''' <summary>Estados a los que se puede pasar desde el estado dado según los flujos (doc_flujoDocumento) de cualquier subtipo.</summary>
        Public Shared Function f_dtt_estadosDisponiblesParaCerrar(ByVal p_int_idEstado As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select distinct e.id, e.estadoTipoDocumento, e.estadoTipoDocumento_codigo, e.orden from doc_flujoDocumento f inner join doc_estadoTipoDocumento e on e.id = f.id_estadoTipoDocumento_origen" &
                                   " where f.active = 1 and f.id_estadoTipoDocumento_resultado = @estado and e.active = 1 order by e.orden", "@estado", p_int_idEstado)
        End Function
        ''' <summary>
        ''' Aplica el flujo (doc_flujoDocumento) por el que se creó el documento desde su documento padre: réplica de ítems según
        ''' replicarItems (enu_replicarItems: actividades y demás ítems con la cantidad ejecutada o la planeada del padre, como
        ''' ítems hijos de los del padre; los ya replicados no se repiten), réplica de atributos si replicarAtributos, y paso
        ''' del padre al estado resultado del flujo. Sin padre no hace nada; sin flujo devuelve "errorFlujoDocumento=subtipo".
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_cambiarEstadoDocumentoyReplicarItems(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_str_eid As String, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_documento Is Nothing OrElse p_obj_documento.a_int_id <= 0 Then Return "Documento no válido"
            Dim l_dtt_doc As DataTable = f_dtt_consultar("select h.id_subtipoDocumento, h.id_documento, p.id_subtipoDocumento as subtipoPadre, p.id_estadoTipoDocumento as estadoPadre from doc_documento h" &
                                                         " inner join doc_documento p on p.id = h.id_documento where h.id = @id", "@id", p_obj_documento.a_int_id)
            If l_dtt_doc.Rows.Count = 0 Then Return ""
            Dim l_drw_doc As DataRow = l_dtt_doc.Rows(0)
            Dim l_int_padre As Integer = f_int_valor(l_drw_doc("id_documento"))
            Dim l_dtt_flujo As DataTable = f_dtt_flujo(f_int_valor(l_drw_doc("subtipoPadre")), f_int_valor(l_drw_doc("estadoPadre")), f_int_valor(l_drw_doc("id_subtipoDocumento")), 0)
            If l_dtt_flujo.Rows.Count = 0 Then Return "errorFlujoDocumento=" & f_int_valor(l_drw_doc("id_subtipoDocumento"))
            Dim l_drw_flujo As DataRow = l_dtt_flujo.Rows(0)
            Try
                Dim l_str_resultado As String = f_str_replicarItems(l_int_padre, p_obj_documento.a_int_id, f_int_valor(l_drw_flujo("replicarItems")), p_int_usuario, p_str_eid, p_str_uid)
                If l_str_resultado <> "" Then Return l_str_resultado
                If f_bol_valor(l_drw_flujo("replicarAtributos")) Then s_replicarAtributos(l_int_padre, p_obj_documento.a_int_id, p_int_usuario, p_str_eid, p_str_uid)
                s_aplicarEstadoFlujo(l_int_padre, f_int_valor(l_drw_flujo("id_estadoTipoDocumento_resultado")), p_int_usuario, p_str_eid, p_str_uid, "")
                Return f_str_totalizarDocumento(p_obj_documento.a_int_id, True, p_str_eid, p_int_usuario)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Nombre del documento armado con su equipo (traza EquipoRelacion): "[serial][equipo][sucursal][cliente]" como el de
        ''' las OT; sin equipo, con la sucursal y el cliente del documento. Vacío si no hay datos.
        ''' </summary>
        Public Shared Function f_str_CMM(ByVal p_int_idDocumento As Integer, ByVal p_str_procedimiento As String) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select e.equipo_serial, e.equipo, s.sucursal, coalesce(c.tercero_nombreCorto, c.tercero) as cliente from doc_documento d" &
                " left join equ_trazabilidad t on t.id = (select min(x.id) from equ_trazabilidad x where x.id_documento = d.id and x.active = 1 and x.id_tipoTrazabilidad = @rel)" &
                " left join equ_equipo e on e.id = t.id_equipo left join ter_sucursal s on s.id = coalesce(t.id_sucursal, e.id_sucursal) left join ter_tercero c on c.id = d.id_tercero_cliente where d.id = @d",
                "@rel", CInt(enu_tipoTrazabilidad.EquipoRelacion), "@d", p_int_idDocumento)
            If l_dtt.Rows.Count = 0 Then Return ""
            With l_dtt.Rows(0)
                Return OT.f_str_CMMOT(f_str_valor(.Item("equipo_serial")), f_str_valor(.Item("equipo")), .Item("sucursal"), .Item("cliente"))
            End With
        End Function
        ''' <summary>
        ''' Pondera los ítems del documento para que su subtotal sume el monto dado: cada ítem activo toma un valor unitario en
        ''' proporción a su subtotal (ejecutado si lo tiene, si no planeado); con subtotal 0 el monto se reparte por cantidad.
        ''' Totaliza el documento. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_ponderarItems(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_obj_monto As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_documento Is Nothing OrElse p_obj_documento.a_int_id <= 0 Then Return "Documento no válido"
            Dim l_dbl_monto As Double = f_dbl_numero(p_obj_monto)
            Dim l_dtt As DataTable = f_dtt_consultar("select id, coalesce(cantidadPlaneado, 0) as cp, coalesce(cantidadEjecutado, 0) as ce, coalesce(subtotalPlaneado, 0) as sp, coalesce(subtotalEjecutado, 0) as se from doc_itemDocumento where id_documento = @d and active = 1",
                                                     "@d", p_obj_documento.a_int_id)
            Dim l_bol_ejecutado As Boolean = l_dtt.AsEnumerable().Sum(Function(r) CDbl(r("se"))) > 0
            Dim l_dbl_base As Double = l_dtt.AsEnumerable().Sum(Function(r) CDbl(r(If(l_bol_ejecutado, "se", "sp"))))
            Dim l_dbl_cantidades As Double = l_dtt.AsEnumerable().Sum(Function(r) CDbl(r(If(l_bol_ejecutado, "ce", "cp"))))
            Try
                For Each l_drw As DataRow In l_dtt.Rows
                    Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(f_int_valor(l_drw("id")), p_int_usuario)
                    Dim l_dbl_cantidad As Double = CDbl(l_drw(If(l_bol_ejecutado, "ce", "cp")))
                    If l_dbl_cantidad <= 0 Then Continue For
                    Dim l_dbl_parte As Double = If(l_dbl_base > 0, l_dbl_monto * CDbl(l_drw(If(l_bol_ejecutado, "se", "sp"))) / l_dbl_base, l_dbl_monto * l_dbl_cantidad / l_dbl_cantidades)
                    Dim l_dbl_unitario As Double = l_dbl_parte / l_dbl_cantidad
                    l_obj_item.a_dbl_porcdto = 0
                    If l_bol_ejecutado Then l_obj_item.a_dbl_valorUnitarioEjecutado = l_dbl_unitario Else l_obj_item.a_dbl_valorUnitarioPlaneado = l_dbl_unitario
                    Dim l_str_error As String = f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return f_str_totalizarDocumento(p_obj_documento.a_int_id, True, p_str_eid, p_int_usuario)
            Catch ex As Exception
                Return ex.Message
            End Try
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
        ''' <summary>
        ''' Agrega al documento los elementos sugeridos (ids de doc_pendienteDocumento, "(1,2)" o "1,2"): un ítem por pendiente
        ''' con su catálogo (nombre, código y precio de venta) y cantidad; el pendiente queda atendido (olvidar). Totaliza el
        ''' documento. Devuelve True si agregó todos.
        ''' </summary>
        Public Shared Function f_bol_agregarSugeridosADocumento(ByVal p_str_elementos As String, ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As Boolean
            If p_int_idDocumento <= 0 Then Return False
            Dim l_bol_ok As Boolean = True
            For Each l_int_pendiente As Integer In Miscelanea.f_intV_crearLista(If(p_str_elementos, "").Trim("("c, ")"c))
                Dim l_dtt As DataTable = f_dtt_consultar("select p.id_catalogo, coalesce(p.cantidad, 1) as cantidad, coalesce(c.catalogo, p.pendienteDocumento) as nombre, c.codigoInventario, coalesce(c.precioVenta, 0) as precio" &
                                                         " from doc_pendienteDocumento p left join cat_catalogo c on c.id = p.id_catalogo where p.id = @p and p.active = 1 and coalesce(p.olvidar, 0) = 0", "@p", l_int_pendiente)
                If l_dtt.Rows.Count = 0 Then l_bol_ok = False : Continue For
                Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(p_int_usuario)
                With l_obj_item
                    .a_int_id_documento = p_int_idDocumento
                    .a_int_id_catalogo = f_int_valor(l_dtt.Rows(0)("id_catalogo"))
                    .a_str_itemDocumento = f_str_valor(l_dtt.Rows(0)("nombre"))
                    .a_str_itemDocumento_codigo = f_str_valor(l_dtt.Rows(0)("codigoInventario"))
                    .a_dbl_cantidadPlaneado = CDbl(l_dtt.Rows(0)("cantidad"))
                    .a_dbl_valorUnitarioPlaneado = CDbl(l_dtt.Rows(0)("precio"))
                End With
                If f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False) <> "" Then l_bol_ok = False : Continue For
                f_int_ejecutar("update doc_pendienteDocumento set olvidar = 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @p", "@ahora", Now, "@u", p_int_usuario, "@p", l_int_pendiente)
            Next
            Return f_str_totalizarDocumento(p_int_idDocumento, True, p_str_eid, p_int_usuario) = "" AndAlso l_bol_ok
        End Function
        ''' <summary>
        ''' Se pueden crear documentos desde la hoja del equipo (sin documento ni estado de origen) con el código de flujo dado
        ''' (genSol, genOT): hay un flujo activo (doc_flujoDocumento) con ese código.
        ''' </summary>
        Public Shared Function f_bol_CreaDocumentoSinEstadoInicial(ByVal p_str_codigoFlujo As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from doc_flujoDocumento where active = 1 and flujoDocumento_codigo = @c", "@c", If(p_str_codigoFlujo, ""))) > 0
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
        ''' <summary>Documentos padre del documento (padre, abuelo...), uno por fila (id, documento): la pestaña de comentarios muestra los comentarios de cada uno.</summary>
        Public Shared Function f_dtt_comentariosPadres(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
            Dim l_lst As New List(Of Integer)
            Dim l_int_actual As Integer = f_int_valor(f_obj_escalar("select id_documento from doc_documento where id = @id", "@id", p_int_idDocumento))
            While l_int_actual > 0 AndAlso Not l_lst.Contains(l_int_actual)
                l_lst.Add(l_int_actual)
                l_int_actual = f_int_valor(f_obj_escalar("select id_documento from doc_documento where id = @id", "@id", l_int_actual))
            End While
            If l_lst.Count = 0 Then l_lst.Add(0)
            Return f_dtt_consultar("select id, concat(coalesce(prefijo, ''), ' ', coalesce(documento_numero, '')) as documento from doc_documento where id in (" & String.Join(",", l_lst) & ") order by field(id, " & String.Join(",", l_lst) & ")")
        End Function
        ''' <summary>Versiones anteriores de una cotización: las hechas antes desde la misma cotización (hermanas) y esa cotización, una por fila (id, documento), de la más reciente a la más antigua.</summary>
        Public Shared Function f_dtt_comentariosVersionesAnteriores(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select h.id, concat(coalesce(h.prefijo, ''), ' ', coalesce(h.documento_numero, '')) as documento from doc_documento d join doc_documento h on h.active = 1 and h.id < d.id" &
                                   " and ((h.id_documento = d.id_documento and h.id_tipoDocumento = d.id_tipoDocumento) or h.id = d.id_documento) where d.id = @d and d.id_documento > 0 order by h.id desc", "@d", p_int_idDocumento)
        End Function
        ''' <summary>Estructura de la tabla con que las páginas envían los ítems editados a f_str_guardarDetalleDocumento.</summary>
        Public Shared Function f_dtt_tablaParaActualizarItems() As DataTable
            Dim l_dtt As New DataTable("items")
            For Each l_str As String In {"id", "id_sup", "item", "nivel", "id_listaprecio", "cantAuxiliar", "vlrlista", "vlrbase", "porcedescuento", "descuento", "precio",
                                         "cantidad", "cantidadPadre", "porciva", "urgente", "costear", "id_catalogo", "id_centroCosto", "id_incoterm", "margenPlaneado", "porcentajeMargen", "orden"}
                l_dtt.Columns.Add(l_str, GetType(Object))
            Next
            Return l_dtt
        End Function
        ''' <summary>Cómo se calcula el margen de los ítems (gen_config documentos/calcular_margen_doc, valor numérico de enu_calcularMargen).</summary>
        Public Shared Function f_enu_obtenerCalculoMargen(ByVal p_str_eid As String) As samm_logica.enu_calcularMargen
            Dim l_str_valor As String = Aplicacion.f_str_parametroGeneral(enu_config.calcular_margen_doc.ToString, "documentos", p_str_eid)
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
            Dim l_int_numero As Integer
            If Not Integer.TryParse(l_obj_coincidencia.Groups(2).Value, l_int_numero) Then Return 0
            Dim l_str_sql As String = "select id from doc_documento where active = 1 and documento_numero = @numero"
            If l_str_prefijo <> "" Then l_str_sql &= " and prefijo = @prefijo"
            If Not String.IsNullOrEmpty(p_str_eid) Then l_str_sql &= " and eid = @eid"
            Return f_int_valor(f_obj_escalar(l_str_sql & " order by id desc", "@numero", l_int_numero, "@prefijo", l_str_prefijo, "@eid", p_str_eid))
        End Function
        ''' <summary>Versión de una cotización hecha desde otra: una más que la mayor versión de las cotizaciones hechas desde la misma.</summary>
        Public Shared Function f_int_versionCotizacion(ByVal p_obj_origen As capadatos.samm_datos.doc_documento, ByVal p_str_eid As String) As String
            If p_obj_origen Is Nothing OrElse p_obj_origen.a_int_id <= 0 Then Return "1"
            Dim l_int_hermanas As Integer = f_int_valor(f_obj_escalar("select count(*) from doc_documento where id_documento = @id and id_tipoDocumento = @tipo and active = 1",
                                                                      "@id", p_obj_origen.a_int_id, "@tipo", CInt(enu_tipoDocumento.cotizacion)))
            Return (l_int_hermanas + 2).ToString()
        End Function
        ''' <summary>
        ''' Agrega bajo el ítem superior del documento los elementos del tempario (cat_detalleTempario: catálogo y cantidad
        ''' estándar) con su precio de venta; si se dan el precio del tempario (suma de sus elementos) y el monto a facturar,
        ''' los precios se escalan para que los elementos sumen ese monto. Totaliza el documento. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_agregarItemsTempario(ByVal p_int_tempario As Integer, ByVal p_int_idDocumento As Integer, ByVal p_int_idSuperior As Integer, ByVal p_enu_tipo As samm_logica.enu_tipoDocumento, ByVal p_dbl_precioTempario As Double, ByVal p_dbl_monto As Double, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Dim l_dbl_factor As Double = If(p_dbl_precioTempario > 0 AndAlso p_dbl_monto > 0, p_dbl_monto / p_dbl_precioTempario, 1)
            Try
                For Each l_drw As DataRow In f_dtt_consultar("select d.id_catalogo, coalesce(d.cantidadEstandar, 1) as cantidad, c.catalogo, c.codigoInventario, coalesce(c.precioVenta, 0) as precio from cat_detalleTempario d" &
                                                             " inner join cat_catalogo c on c.id = d.id_catalogo where d.`id_catalogo.tempario` = @t and d.active = 1 order by d.orden, d.id", "@t", p_int_tempario).Rows
                    Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(p_int_usuario)
                    With l_obj_item
                        .a_int_id_documento = p_int_idDocumento
                        .a_int_id_itemDocumento_superior = p_int_idSuperior
                        .a_int_id_catalogo = f_int_valor(l_drw("id_catalogo"))
                        .a_str_itemDocumento = f_str_valor(l_drw("catalogo"))
                        .a_str_itemDocumento_codigo = f_str_valor(l_drw("codigoInventario"))
                        .a_dbl_cantidadPlaneado = CDbl(l_drw("cantidad"))
                        .a_dbl_valorUnitarioPlaneado = Math.Round(CDbl(l_drw("precio")) * l_dbl_factor, 6)
                    End With
                    Dim l_str_error As String = f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return f_str_totalizarDocumento(p_int_idDocumento, True, p_str_eid, p_int_usuario)
            Catch ex As Exception
                Return ex.Message
            End Try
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
        ''' <summary>Inactiva los contactos ligados al documento (doc_documento_contacto). Devuelve "" o el error.</summary>
        Public Function f_str_InhabilitarContacto(ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                f_int_ejecutar("update doc_documento_contacto set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_documento = @d and active = 1", "@ahora", Now, "@u", p_int_usuario, "@d", p_int_idDocumento)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Agrega a la OT el tempario de la visita (nombre, código y precio de venta del catálogo, cantidad 1) y, bajo él, los
        ''' elementos de su detalle (cat_detalleTempario: catálogo y cantidad estándar, con su precio de venta). Si la OT ya
        ''' tiene ese tempario no lo repite. Totaliza la OT. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_insertarItemContrato(ByVal p_obj_visita As capadatos.samm_datos.cnt_visitaFija, ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_visita Is Nothing OrElse p_obj_ot Is Nothing OrElse p_obj_ot.a_int_id <= 0 Then Return ""
            Dim l_int_tempario As Integer = p_obj_visita.a_int_id_catalogo_tempario
            If l_int_tempario <= 0 Then Return ""
            If f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento where id_documento = @d and id_catalogo = @c and active = 1", "@d", p_obj_ot.a_int_id, "@c", l_int_tempario)) > 0 Then Return ""
            Try
                Dim l_int_superior As Integer = f_int_crearItemDocumento(l_int_tempario, 0, p_obj_ot.a_int_id, p_str_uid, p_str_eid, p_int_usuario)
                If l_int_superior <= 0 Then Return "No se pudo agregar el tempario a la orden"
                For Each l_drw As DataRow In f_dtt_consultar("select d.id_catalogo, coalesce(d.cantidadEstandar, 1) as cantidad, c.catalogo, c.codigoInventario, coalesce(c.precioVenta, 0) as precio from cat_detalleTempario d" &
                                                             " inner join cat_catalogo c on c.id = d.id_catalogo where d.`id_catalogo.tempario` = @t and d.active = 1 order by d.orden, d.id", "@t", l_int_tempario).Rows
                    Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(p_int_usuario)
                    With l_obj_item
                        .a_int_id_documento = p_obj_ot.a_int_id
                        .a_int_id_itemDocumento_superior = l_int_superior
                        .a_int_id_catalogo = f_int_valor(l_drw("id_catalogo"))
                        .a_str_itemDocumento = f_str_valor(l_drw("catalogo"))
                        .a_str_itemDocumento_codigo = f_str_valor(l_drw("codigoInventario"))
                        .a_dbl_cantidadPlaneado = CDbl(l_drw("cantidad"))
                        .a_dbl_valorUnitarioPlaneado = CDbl(l_drw("precio"))
                    End With
                    Dim l_str_error As String = f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return f_str_totalizarDocumento(p_obj_ot.a_int_id, True, p_str_eid, p_int_usuario)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Lleva a la preliquidación los ítems ejecutados de las OT de la lista (ids separados por coma), como hijos de los
        ''' ítems de cada OT con la cantidad ejecutada, y cierra cada OT (estado CER de las OT) con la nota dada. Totaliza la
        ''' preliquidación. Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_replicarItemsCierreMasivoOTS(ByVal p_int_idPreliquidacion As Integer, ByVal p_str_ots As String, ByVal p_str_nota As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String, ByVal p_str_uid As String, ByVal p_dtt_reportes As DataTable) As String
            If p_int_idPreliquidacion <= 0 Then Return "Documento no válido"
            Dim l_str_errores As String = ""
            Dim l_int_cerrado As Integer = f_int_estadoDocumento("CER", CInt(enu_tipoDocumento.ot))
            For Each l_int_ot As Integer In Miscelanea.f_intV_crearLista(p_str_ots)
                Try
                    For Each l_drw As DataRow In f_dtt_consultar("select i.id from doc_itemDocumento i where i.id_documento = @ot and i.active = 1 and coalesce(i.cantidadEjecutado, 0) > 0" &
                                                                 " and not exists (select 1 from doc_itemDocumento h where h.id_documento = @p and h.active = 1 and h.id_itemDocumento_superior = i.id) order by i.id",
                                                                 "@ot", l_int_ot, "@p", p_int_idPreliquidacion).Rows
                        l_str_errores &= f_str_copiarItem(f_int_valor(l_drw("id")), p_int_idPreliquidacion, True, p_int_usuario, p_str_eid, p_str_uid)
                    Next
                    If l_int_cerrado > 0 Then l_str_errores &= f_str_cambiarEstado(New capadatos.samm_datos.doc_documento(l_int_ot, p_int_usuario), l_int_cerrado, p_str_eid, p_str_uid, p_int_usuario, If(p_str_nota, ""), Today)
                Catch ex As Exception
                    l_str_errores &= ex.Message
                End Try
            Next
            Return l_str_errores & f_str_totalizarDocumento(p_int_idPreliquidacion, True, p_str_eid, p_int_usuario)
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
        ''' <summary>Cada ítem activo del documento padre tiene su ítem hijo (id_itemDocumento_superior) en el documento.</summary>
        Public Shared Function f_bol_itemsPadreEnDocActual(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_str_eid As String) As Boolean
            If p_obj_documento Is Nothing OrElse p_obj_documento.a_int_id_documento <= 0 Then Return True
            Return f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento p where p.id_documento = @padre and p.active = 1" &
                                             " and not exists (select 1 from doc_itemDocumento h where h.id_documento = @d and h.active = 1 and h.id_itemDocumento_superior = p.id)",
                                             "@padre", p_obj_documento.a_int_id_documento, "@d", p_obj_documento.a_int_id)) = 0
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
        ''' <summary>El documento tiene ítems activos de temparios que se facturan completos (cat_catalogo.tempario.facturaTodo).</summary>
        Public Shared Function f_bol_tieneTempariosFacturaTodo(ByVal p_obj_idDocumento As Object, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento i inner join `cat_catalogo.tempario` t on t.id = i.id_catalogo where i.id_documento = @d and i.active = 1 and coalesce(t.facturaTodo, 0) = 1",
                                             "@d", f_int_valor(p_obj_idDocumento))) > 0
        End Function
        ''' <summary>Cantidad del ítem ya pedida en otros documentos: suma de la cantidad planeada de sus ítems hijos activos fuera del documento.</summary>
        Public Shared Function f_dbl_cantidadSolicitadaItemsHermanos(ByVal p_int_idDocumento As Integer, ByVal p_int_idItem As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Double
            Return f_dbl_numero(f_obj_escalar("select coalesce(sum(h.cantidadPlaneado), 0) from doc_itemDocumento h inner join doc_documento d on d.id = h.id_documento and d.active = 1" &
                                              " where h.id_itemDocumento_superior = @i and h.active = 1 and h.id_documento <> @d", "@i", p_int_idItem, "@d", p_int_idDocumento))
        End Function
        ''' <summary>Total planeado de los ítems activos que dependen del ítem del tempario (sus hijos directos).</summary>
        Public Shared Function f_dbl_sumatoriaItemsFacturaTodo(ByVal p_int_idItemTempario As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Double
            Return f_dbl_numero(f_obj_escalar("select coalesce(sum(totalPlaneado), 0) from doc_itemDocumento where id_itemDocumento_superior = @i and active = 1", "@i", p_int_idItemTempario))
        End Function
        ''' <summary>
        ''' Atributos del documento: los de su subtipo (doc_subtipoDocumento_atributo, por orden) con el valor guardado en el
        ''' documento (doc_documentoAtributo): id, id_atributo, atributo, obligatorio, valor, valorDefecto (vacío: los atributos del subtipo no
        ''' tienen valor por defecto), id_opcionatributo, sección, tipo y unidad.
        ''' </summary>
        Public Shared Function f_dtt_caracteristicas(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select coalesce(da.id, 0) as id, a.id as id_atributo, a.atributo, coalesce(a.esObligatorio, 0) as obligatorio, coalesce(da.documentoAtributo, '') as valor," &
                " cast(null as char) as valorDefecto, da.id_opcionAtributo as id_opcionatributo," &
                " a.id_seccionAtributo as cat_atributo_id_seccionAtributo, a.id_tipoAtributo as cat_atributo_id_tipoAtributo, u.unidad" &
                " from doc_documento d inner join doc_subtipoDocumento_atributo sa on sa.id_subtipodocumento = d.id_subtipoDocumento and sa.active = 1" &
                " inner join cat_atributo a on a.id = sa.id_atributo and a.active = 1 left join gen_unidad u on u.id = a.id_unidad" &
                " left join doc_documentoAtributo da on da.id = (select max(x.id) from doc_documentoAtributo x where x.id_documento = d.id and x.id_atributo = a.id and x.active = 1)" &
                " where d.id = @d order by sa.orden, a.atributo", "@d", p_int_idDocumento)
        End Function
        ''' <summary>Atributos del subtipo de documento, sin valores (mismas columnas que f_dtt_caracteristicas).</summary>
        Public Shared Function f_dtt_caracteristicasXSubtipo(ByVal p_int_subtipo As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select 0 as id, a.id as id_atributo, a.atributo, coalesce(a.esObligatorio, 0) as obligatorio, '' as valor, cast(null as char) as valorDefecto, cast(null as signed) as id_opcionatributo," &
                " a.id_seccionAtributo as cat_atributo_id_seccionAtributo, a.id_tipoAtributo as cat_atributo_id_tipoAtributo, u.unidad" &
                " from doc_subtipoDocumento_atributo sa inner join cat_atributo a on a.id = sa.id_atributo and a.active = 1 left join gen_unidad u on u.id = a.id_unidad" &
                " where sa.id_subtipodocumento = @s and sa.active = 1 order by sa.orden, a.atributo", "@s", p_int_subtipo)
        End Function
        ''' <summary>
        ''' Sucursal del documento (la de su tabla de tipo o la de su equipo): id_sucursal, ter_sucursal_sucursal, ter_sucursal_id_zona,
        ''' con id_tercero_cliente del documento.
        ''' </summary>
        Public Shared Function f_dtt_datosDocPadre(ByVal p_obj_idDocumento As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As DataTable
            Dim l_int_id As Integer = f_int_valor(p_obj_idDocumento)
            Dim l_int_tipo As Integer = f_int_valor(f_obj_escalar("select id_tipoDocumento from doc_documento where id = @d", "@d", l_int_id))
            Dim l_int_sucursal As Integer = 0
            If l_int_tipo > 0 AndAlso f_bol_tieneSucursal(l_int_tipo) Then
                l_int_sucursal = f_int_valor(f_obj_escalar("select id_sucursal from `" & f_str_identificador("doc_documento." & CType(l_int_tipo, enu_tipoDocumento).ToString()) & "` where id = @d", "@d", l_int_id))
            End If
            If l_int_sucursal <= 0 Then
                l_int_sucursal = f_int_valor(f_obj_escalar("select t.id_sucursal from equ_trazabilidad t where t.id_documento = @d and t.active = 1 and t.id_tipoTrazabilidad = @rel order by t.id", "@d", l_int_id, "@rel", CInt(enu_tipoTrazabilidad.EquipoRelacion)))
            End If
            Return f_dtt_consultar("select d.id, d.id_tercero_cliente, @s as id_sucursal, coalesce(s.sucursal, '') as ter_sucursal_sucursal, coalesce(s.id_zona, 0) as ter_sucursal_id_zona" &
                                   " from doc_documento d left join ter_sucursal s on s.id = @s where d.id = @d", "@s", l_int_sucursal, "@d", l_int_id)
        End Function
        ''' <summary>
        ''' Ítems superiores (categorías) de los ítems dados (ids separados por coma) en el documento: id_itemDocumento_superior,
        ''' su nombre (itemDocumento) y los ids quitados bajo él (ids).
        ''' </summary>
        Public Shared Function f_dtt_obtenerGenealogiaXItemsDocumentoXSuperior_desc(ByVal p_str_items As String, ByVal p_obj_idDocumento As Object, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As DataTable
            Dim l_dtt As New DataTable("categorias")
            l_dtt.Columns.Add("id_itemDocumento_superior", GetType(Integer))
            l_dtt.Columns.Add("itemDocumento", GetType(String))
            l_dtt.Columns.Add("ids", GetType(String))
            Dim l_intV As Integer() = Miscelanea.f_intV_crearLista(p_str_items)
            If l_intV.Length = 0 Then Return l_dtt
            For Each l_drw As DataRow In f_dtt_consultar("select i.id, i.id_itemDocumento_superior as superior, s.itemDocumento from doc_itemDocumento i inner join doc_itemDocumento s on s.id = i.id_itemDocumento_superior" &
                                                         " where i.id_documento = @d and i.id in (" & String.Join(",", l_intV) & ")", "@d", f_int_valor(p_obj_idDocumento)).Rows
                Dim l_drwV As DataRow() = l_dtt.Select("id_itemDocumento_superior = " & f_int_valor(l_drw("superior")))
                If l_drwV.Length = 0 Then
                    l_dtt.Rows.Add(f_int_valor(l_drw("superior")), f_str_valor(l_drw("itemDocumento")), f_str_valor(l_drw("id")))
                Else
                    l_drwV(0)("ids") = f_str_valor(l_drwV(0)("ids")) & "," & f_str_valor(l_drw("id"))
                End If
            Next
            Return l_dtt
        End Function
        ''' <summary>Subtipos activos del tipo de documento.</summary>
        Public Function f_dtt_obtenerSubtipodocumento(ByVal p_enu_tipo As samm_logica.enu_tipoDocumento) As DataTable
            Return f_dtt_consultar("select id, subtipoDocumento, prefijo from doc_subtipoDocumento where id_tipoDocumento = @t and active = 1 order by subtipoDocumento", "@t", CInt(p_enu_tipo))
        End Function
        ''' <summary>
        ''' Crea una orden de trabajo del subtipo para el equipo y tipo de servicio, hija del documento dado (si lo tiene), con el
        ''' cliente y la sucursal del equipo. Devuelve el id de la OT (0 si falló); el error se deja en el último argumento.
        ''' </summary>
        Public Shared Function f_int_crearOT(ByVal p_obj_origen As capadatos.samm_datos.doc_documento_ot, ByVal p_int_subtipo As Integer, ByVal p_int_equipo As Integer, ByVal p_int_servicio As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByRef p_str_resultado As String) As Integer
            Dim l_obj_ot As New capadatos.samm_datos.doc_documento_ot(p_int_usuario)
            l_obj_ot.a_int_id_equipo = p_int_equipo
            l_obj_ot.a_int_id_tipoServicio = p_int_servicio
            Dim l_dtt_equipo As DataTable = f_dtt_consultar("select coalesce(id_tercero, 0) as id_tercero, coalesce(id_sucursal, 0) as id_sucursal, coalesce(id_zona, 0) as id_zona from equ_equipo where id = @e", "@e", p_int_equipo)
            If l_dtt_equipo.Rows.Count > 0 Then
                l_obj_ot.a_int_id_sucursal = f_int_valor(l_dtt_equipo.Rows(0)("id_sucursal"))
                l_obj_ot.a_int_id_zona = f_int_valor(l_dtt_equipo.Rows(0)("id_zona"))
            End If
            Dim l_obj_padre As capadatos.samm_datos.doc_documento = If(p_obj_origen IsNot Nothing AndAlso p_obj_origen.a_int_id > 0, p_obj_origen, Nothing)
            If l_obj_padre Is Nothing Then
                l_obj_ot.a_int_id_tercero_cliente = If(l_dtt_equipo.Rows.Count > 0, f_int_valor(l_dtt_equipo.Rows(0)("id_tercero")), 0)
            Else
                l_obj_ot.a_int_id_contrato = p_obj_origen.a_int_id_contrato
                l_obj_ot.a_int_id_usuario_coordinador = p_obj_origen.a_int_id_usuario_coordinador
            End If
            Dim l_str_error As String = f_str_crearDocumentoHijo(l_obj_ot, l_obj_padre, p_int_subtipo, p_int_usuario, p_str_eid, p_str_uid)
            If l_str_error = "" AndAlso p_int_equipo > 0 Then
                l_str_error = Equipo.f_str_actualizarTrazabilidadDocumento(l_obj_ot.a_int_id, p_int_equipo, l_obj_ot.a_int_id_sucursal, p_str_eid, p_str_uid, p_int_usuario)
            End If
            p_str_resultado &= l_str_error
            Return If(l_str_error = "", l_obj_ot.a_int_id, 0)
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
        ''' <summary>
        ''' Acciones al crear un documento: le da número si no lo tiene (consecutivo de su subtipo); si es duplicado de otro copia
        ''' sus ítems (cantidad planeada) y atributos; si no y tiene documento padre, aplica el flujo del padre (réplica de ítems
        ''' y atributos, estado del padre). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_accionesAlCrearDocumento1(ByVal p_int_idDocumento As Integer, ByVal p_int_idDuplicar As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_obj_doc As New capadatos.samm_datos.doc_documento(p_int_idDocumento, p_int_usuario)
            If l_obj_doc.a_int_id <= 0 Then Return "Documento no válido"
            Try
                If l_obj_doc.a_int_documento_numero <= 0 AndAlso l_obj_doc.a_int_id_subtipoDocumento > 0 Then
                    f_int_ejecutar("update doc_documento set documento_numero = @n where id = @d", "@n", f_int_siguienteNumero(l_obj_doc.a_int_id_subtipoDocumento), "@d", p_int_idDocumento)
                End If
                ' El estado con que nace queda en su histórico de estados, como cada cambio, con la fecha del documento (la solución
                ' telefónica no cierra antes del último estado).
                If l_obj_doc.a_int_id_estadoTipoDocumento > 0 Then
                    f_int_ejecutar("insert into doc_documento_estadoTipoDocumento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_estadoTipoDocumento, notas)" &
                                   " values (@eid, @uid, 1, @fecha, @ahora, @u, @u, @d, @e, '')", "@eid", p_str_eid, "@uid", p_str_uid, "@fecha", If(l_obj_doc.a_dat_fecha_fh = Date.MinValue, Now, l_obj_doc.a_dat_fecha_fh),
                                   "@ahora", Now, "@u", p_int_usuario, "@d", p_int_idDocumento, "@e", l_obj_doc.a_int_id_estadoTipoDocumento)
                End If
                If p_int_idDuplicar > 0 AndAlso p_int_idDuplicar <> p_int_idDocumento Then
                    Dim l_str_error As String = f_str_replicarItems(p_int_idDuplicar, p_int_idDocumento, enu_replicarItems.xActividadesPlan, p_int_usuario, p_str_eid, p_str_uid)
                    ' La copia no depende de los ítems del documento duplicado: cada ítem queda bajo la copia de su superior (o sin superior).
                    Dim l_dtt_copias As DataTable = f_dtt_consultar("select h.id, h.id_itemDocumento_superior as original, coalesce(o.id_itemDocumento_superior, 0) as superiorOriginal from doc_itemDocumento h" &
                                                                    " inner join doc_itemDocumento o on o.id = h.id_itemDocumento_superior where h.id_documento = @d and o.id_documento = @o", "@d", p_int_idDocumento, "@o", p_int_idDuplicar)
                    For Each l_drw As DataRow In l_dtt_copias.Rows
                        Dim l_drwV As DataRow() = l_dtt_copias.Select("original = " & f_int_valor(l_drw("superiorOriginal")))
                        f_int_ejecutar("update doc_itemDocumento set id_itemDocumento_superior = @s where id = @id", "@s", If(l_drwV.Length > 0 AndAlso f_int_valor(l_drw("superiorOriginal")) > 0, f_int_valor(l_drwV(0)("id")), 0), "@id", f_int_valor(l_drw("id")))
                    Next
                    s_replicarAtributos(p_int_idDuplicar, p_int_idDocumento, p_int_usuario, p_str_eid, p_str_uid)
                    Return l_str_error & f_str_totalizarDocumento(p_int_idDocumento, True, p_str_eid, p_int_usuario)
                End If
                If l_obj_doc.a_int_id_documento > 0 Then
                    Dim l_str_error As String = f_str_cambiarEstadoDocumentoyReplicarItems(l_obj_doc, p_str_eid, p_str_eid, p_str_eid, p_str_uid, p_int_usuario)
                    If l_str_error.StartsWith("errorFlujoDocumento=") Then Return ""
                    Return l_str_error
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Tras preguntar al usuario (la ventana del cambio de estado lista los documentos afectados del documento principal),
        ''' lleva los documentos hijos abiertos del principal (id_documento = principal, ni cancelados ni cerrados) al estado de su
        ''' propio tipo que tiene el mismo código que el estado actual del principal (por ejemplo, al cancelar la solicitud se
        ''' cancelan sus OT), con el histórico de estados. Los hijos cuyo tipo no tiene ese estado quedan como están.
        ''' Devuelve "" o los errores.
        ''' </summary>
        Public Function f_str_actualizarDocumentosDespuesDePreguntar(ByVal p_int_idPrincipal As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String, ByVal p_enu_accion As samm_logica.enu_actualizaDocumentosPadre) As String
            If p_enu_accion <> enu_actualizaDocumentosPadre.Actualizarlos Then Return ""
            Dim l_str_codigo As String = f_str_valor(f_obj_escalar("select e.estadoTipoDocumento_codigo from doc_documento d inner join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @d", "@d", p_int_idPrincipal))
            If l_str_codigo = "" Then Return "Documento no válido"
            Dim l_str_errores As String = ""
            For Each l_drw As DataRow In f_dtt_consultar("select d.id, (select n.id from doc_estadoTipoDocumento n where n.active = 1 and n.id_tipoDocumento = d.id_tipoDocumento and n.estadoTipoDocumento_codigo = @c order by n.orden, n.id limit 1) as estado" &
                                                         " from doc_documento d left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id_documento = @d and d.active = 1 and coalesce(e.estadoTipoDocumento_codigo, '') not in ('CAN', 'CER')",
                                                         "@c", l_str_codigo, "@d", p_int_idPrincipal).Rows
                If f_int_valor(l_drw("estado")) <= 0 Then Continue For
                Dim l_str_error As String = f_str_cambiarEstado(New capadatos.samm_datos.doc_documento(f_int_valor(l_drw("id")), p_int_usuario), f_int_valor(l_drw("estado")), p_str_eid, p_str_uid, p_int_usuario, "", Date.MinValue)
                If l_str_error <> "" Then l_str_errores &= l_str_error & "<br />"
            Next
            Return l_str_errores
        End Function
        ''' <summary>
        ''' Deja en el histórico de estados (doc_documento_estadoTipoDocumento) el estado con que se creó la solicitud, con las
        ''' notas dadas. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_agregarHistoricoContratos(ByVal p_obj_solicitud As capadatos.samm_datos.doc_documento_solicitud, ByVal p_int_estado As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer, ByVal p_str_notas As String, ByVal p_bol_7 As Boolean) As String
            If p_obj_solicitud Is Nothing OrElse p_obj_solicitud.a_int_id <= 0 OrElse p_int_estado <= 0 Then Return ""
            Try
                f_int_ejecutar("insert into doc_documento_estadoTipoDocumento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_estadoTipoDocumento, notas)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @d, @e, @n)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@d", p_obj_solicitud.a_int_id, "@e", p_int_estado, "@n", If(p_str_notas, ""))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Cantidad del ítem que aún se puede pedir: la planeada menos la ya pedida en otros documentos (no menos de 0), como texto.</summary>
        Public Shared Function f_str_calcularCantidadSolicitada(ByVal p_int_idDocumento As Integer, ByVal p_int_idItem As Integer, ByVal p_str_eid As String) As String
            Dim l_dbl_planeado As Double = f_dbl_numero(f_obj_escalar("select cantidadPlaneado from doc_itemDocumento where id = @i", "@i", p_int_idItem))
            Return Math.Max(l_dbl_planeado - f_dbl_cantidadSolicitadaItemsHermanos(p_int_idDocumento, p_int_idItem, 0, p_str_eid), 0).ToString()
        End Function
        ''' <summary>
        ''' Columnas de la solicitud que la empresa oculta, separadas por coma: gen_config (modulo param, config CamposSolicitud)
        ''' guarda los códigos de enu_opcionesSolicitud de los campos que se muestran; cada código que falta oculta las columnas
        ''' que quita la pantalla de la solicitud. Sin la configuración no oculta nada ("").
        ''' </summary>
        Public Shared Function f_str_camposOcultosSolicitud(ByVal p_str_eid As String) As String
            Return OT.f_str_columnasOcultas("CamposSolicitud", p_str_eid, New Dictionary(Of Integer, String()) From {
                {enu_opcionesSolicitud.cargo, {"cargo"}},
                {enu_opcionesSolicitud.contacto, {"doc_documento_solicitud_ter_tercero_cliente_contacto", "ter_sucursal_contacto", "equ_equipo_nombreContacto"}},
                {enu_opcionesSolicitud.correo, {"ter_sucursal_Email", "email"}},
                {enu_opcionesSolicitud.Departamento, {"ort_departamentoSolicitud_departamentoSolicitud_codigo", "ort_departamentoSolicitud_departamentoSolicitud"}},
                {enu_opcionesSolicitud.direccion, {"ter_sucursal_Direccion", "direccion"}},
                {enu_opcionesSolicitud.documento, {"doc_documento_solicitud_doc_estadoTipoDocumento_estadoTipoDocumento_codigo", "doc_documento_solicitud_documento_codigo"}},
                {enu_opcionesSolicitud.fax, {"fax", "ter_sucursal_Fax"}},
                {enu_opcionesSolicitud.fechaSugerida, {"doc_documento_solicitud_fechaSugerida_fh"}},
                {enu_opcionesSolicitud.medioSolicitud, {"doc_medioSolicitud_medioSolicitud"}},
                {enu_opcionesSolicitud.telefono, {"ter_sucursal_telefono", "equ_equipo_telefonoContacto", "telefono"}},
                {enu_opcionesSolicitud.zona, {"gen_zona_zona_codigo", "gen_zona_zona"}}})
        End Function
        ''' <summary>
        ''' Crea la solicitud de ayuda en el servicio de soporte (appSetting urlSoporte: "sitio de soporte[;dirección del
        ''' servicio]"; sin la segunda parte el servicio es la primera): envía por POST en JSON el texto, el usuario (id, nombre y
        ''' correo), la empresa y la licencia, y devuelve el JSON que responde el servicio ({"id": solicitud creada,
        ''' "descripcion": texto}). Si el servicio no responde o no devuelve ese JSON, devuelve {"id": 0, "descripcion": el error},
        ''' que la pantalla muestra.
        ''' </summary>
        Public Shared Function f_str_CrearSolicitudAyuda(ByVal p_str_texto As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_str_url As String = Configuration.ConfigurationManager.AppSettings("urlSoporte")
            Dim l_strV_url As String() = If(l_str_url, "").Split(";"c)
            Dim l_str_servicio As String = If(l_strV_url.Length > 1 AndAlso l_strV_url(1).Trim() <> "", l_strV_url(1), l_strV_url(0)).Trim()
            If l_str_servicio = "" Then Return f_str_respuestaAyuda("No hay servicio de soporte configurado (urlSoporte)")
            Dim l_dtt_usuario As DataTable = f_dtt_consultar("select nombre, usuario, email from seg_usuario where id = @u", "@u", p_int_usuario)
            Dim l_job_solicitud As New Newtonsoft.Json.Linq.JObject From {
                {"texto", If(p_str_texto, "")}, {"id_usuario", p_int_usuario}, {"empresa", If(p_str_eid, "")}, {"licencia", If(p_str_uid, "")},
                {"usuario", If(l_dtt_usuario.Rows.Count > 0, f_str_valor(l_dtt_usuario.Rows(0)("usuario")), "")},
                {"nombre", If(l_dtt_usuario.Rows.Count > 0, f_str_valor(l_dtt_usuario.Rows(0)("nombre")), "")},
                {"email", If(l_dtt_usuario.Rows.Count > 0, f_str_valor(l_dtt_usuario.Rows(0)("email")), "")}}
            Try
                Dim l_req As Net.HttpWebRequest = CType(Net.WebRequest.Create(l_str_servicio), Net.HttpWebRequest)
                l_req.Method = "POST"
                l_req.ContentType = "application/json; charset=utf-8"
                l_req.Timeout = 15000
                Dim l_bytV As Byte() = Text.Encoding.UTF8.GetBytes(l_job_solicitud.ToString(Newtonsoft.Json.Formatting.None))
                Using l_stm As IO.Stream = l_req.GetRequestStream()
                    l_stm.Write(l_bytV, 0, l_bytV.Length)
                End Using
                Dim l_str_respuesta As String
                Using l_res As Net.WebResponse = l_req.GetResponse(), l_lec As New IO.StreamReader(l_res.GetResponseStream(), Text.Encoding.UTF8)
                    l_str_respuesta = l_lec.ReadToEnd()
                End Using
                Dim l_job_respuesta As Newtonsoft.Json.Linq.JObject
                Try
                    l_job_respuesta = Newtonsoft.Json.Linq.JObject.Parse(l_str_respuesta)
                Catch ex As Newtonsoft.Json.JsonException
                    Return f_str_respuestaAyuda("El servicio de soporte no devolvió una solicitud: " & l_str_respuesta)
                End Try
                If l_job_respuesta("id") Is Nothing OrElse Not IsNumeric(l_job_respuesta("id").ToString()) Then Return f_str_respuestaAyuda("El servicio de soporte no devolvió una solicitud: " & l_str_respuesta)
                If l_job_respuesta("descripcion") Is Nothing Then l_job_respuesta("descripcion") = ""
                Return l_job_respuesta.ToString(Newtonsoft.Json.Formatting.None)
            Catch ex As Net.WebException
                Return f_str_respuestaAyuda("El servicio de soporte no responde (" & l_str_servicio & "): " & ex.Message)
            Catch ex As Exception
                Return f_str_respuestaAyuda(ex.Message)
            End Try
        End Function
        ' Respuesta de error de la solicitud de ayuda en el formato del servicio: sin solicitud (id 0) y el error como descripción.
        Private Shared Function f_str_respuestaAyuda(ByVal p_str_error As String) As String
            Return New Newtonsoft.Json.Linq.JObject From {{"id", 0}, {"descripcion", p_str_error}}.ToString(Newtonsoft.Json.Formatting.None)
        End Function
        ''' <summary>
        ''' Registra en la OT los repuestos ejecutados de la tabla (id_catalogo, id_centroCosto, id_bodega, cantidad): suma la
        ''' cantidad a la ejecutada del ítem del catálogo en la OT o, si no lo tiene, crea el ítem (precio de venta del
        ''' catálogo, bodega y centro de costo dados) con esa cantidad ejecutada. Totaliza la OT. Devuelve "" o los errores.
        ''' </summary>
        Public Function f_str_ejecutarRepuestos(ByVal p_int_idOT As Integer, ByVal p_dtt_repuestos As DataTable, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_int_idOT <= 0 OrElse p_dtt_repuestos Is Nothing Then Return ""
            Dim l_str_errores As String = ""
            For Each l_drw As DataRow In p_dtt_repuestos.Rows
                Dim l_int_catalogo As Integer = f_int_valor(l_drw("id_catalogo"))
                Dim l_dbl_cantidad As Double = f_dbl_numero(l_drw("cantidad"))
                If l_int_catalogo <= 0 OrElse l_dbl_cantidad <= 0 Then Continue For
                Dim l_int_item As Integer = f_int_valor(f_obj_escalar("select id from doc_itemDocumento where id_documento = @d and id_catalogo = @c and active = 1 order by id", "@d", p_int_idOT, "@c", l_int_catalogo))
                Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(l_int_item, p_int_usuario)
                If l_int_item <= 0 Then
                    Dim l_dtt_cat As DataTable = f_dtt_consultar("select catalogo, codigoInventario, coalesce(precioVenta, 0) as precio from cat_catalogo where id = @c", "@c", l_int_catalogo)
                    If l_dtt_cat.Rows.Count = 0 Then l_str_errores &= "Catálogo no válido: " & l_int_catalogo & "<br />" : Continue For
                    l_obj_item.a_int_id_documento = p_int_idOT
                    l_obj_item.a_int_id_catalogo = l_int_catalogo
                    l_obj_item.a_str_itemDocumento = f_str_valor(l_dtt_cat.Rows(0)("catalogo"))
                    l_obj_item.a_str_itemDocumento_codigo = f_str_valor(l_dtt_cat.Rows(0)("codigoInventario"))
                    l_obj_item.a_dbl_valorUnitarioPlaneado = CDbl(l_dtt_cat.Rows(0)("precio"))
                    l_obj_item.a_int_id_bodega = f_int_valor(l_drw("id_bodega"))
                    l_obj_item.a_int_id_centroCosto = f_int_valor(l_drw("id_centroCosto"))
                End If
                l_obj_item.a_dbl_cantidadEjecutado += l_dbl_cantidad
                If l_obj_item.a_dbl_valorUnitarioEjecutado = 0 Then l_obj_item.a_dbl_valorUnitarioEjecutado = l_obj_item.a_dbl_valorUnitarioPlaneado
                Dim l_str_error As String = f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
                If l_str_error <> "" Then l_str_errores &= l_str_error & "<br />"
            Next
            Return l_str_errores & f_str_totalizarDocumento(p_int_idOT, True, p_str_eid, p_int_usuario)
        End Function
        ''' <summary>Elimina (inactiva) el motivo de cambio de estado (doc_motivoestado). Devuelve "" o el error.</summary>
        Public Shared Function f_str_eliminarMotivoCambioEstado(ByVal p_obj_id As Object, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update doc_motivoestado set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(p_obj_id))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Antes de crear un estado con un orden, los demás estados activos de su tipo con ese orden o mayor bajan un lugar, para que
        ''' el orden no se repita. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_establecerOrdenIns(ByVal p_obj_estado As capadatos.samm_datos.doc_estadoTipoDocumento, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_estado Is Nothing OrElse p_obj_estado.a_int_orden <= 0 Then Return ""
            Try
                f_int_ejecutar("update doc_estadoTipoDocumento set orden = orden + 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id_tipoDocumento = @t and active = 1 and id <> @id and orden >= @o",
                               "@ahora", Now, "@u", p_int_usuario, "@t", p_obj_estado.a_int_id_tipoDocumento, "@id", p_obj_estado.a_int_id, "@o", p_obj_estado.a_int_orden)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Al mover un estado de su orden anterior al nuevo, los estados del tipo entre ambos se corren un lugar (hacia arriba
        ''' si el estado baja, hacia abajo si sube), para que el orden no se repita. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_establecerOrdenUpd(ByVal p_obj_estado As capadatos.samm_datos.doc_estadoTipoDocumento, ByVal p_int_ordenAnterior As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_estado Is Nothing OrElse p_obj_estado.a_int_id <= 0 OrElse p_obj_estado.a_int_orden = p_int_ordenAnterior Then Return ""
            Try
                If p_obj_estado.a_int_orden > p_int_ordenAnterior Then
                    f_int_ejecutar("update doc_estadoTipoDocumento set orden = orden - 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id_tipoDocumento = @t and active = 1 and id <> @id and orden > @ant and orden <= @o",
                                   "@ahora", Now, "@u", p_int_usuario, "@t", p_obj_estado.a_int_id_tipoDocumento, "@id", p_obj_estado.a_int_id, "@ant", p_int_ordenAnterior, "@o", p_obj_estado.a_int_orden)
                Else
                    f_int_ejecutar("update doc_estadoTipoDocumento set orden = orden + 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id_tipoDocumento = @t and active = 1 and id <> @id and orden >= @o and orden < @ant",
                                   "@ahora", Now, "@u", p_int_usuario, "@t", p_obj_estado.a_int_id_tipoDocumento, "@id", p_obj_estado.a_int_id, "@ant", p_int_ordenAnterior, "@o", p_obj_estado.a_int_orden)
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Órdenes de trabajo abiertas del equipo (como texto).</summary>
        Public Shared Function f_str_numeroDocumentosOTCurso(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As String
            Return f_int_documentosEquipo(p_int_idEquipo, enu_tipoDocumento.ot, True).ToString()
        End Function
        ''' <summary>Solicitudes abiertas del equipo (como texto).</summary>
        Public Shared Function f_str_numeroDocumentosSOLCurso(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As String
            Return f_int_documentosEquipo(p_int_idEquipo, enu_tipoDocumento.solicitud, True).ToString()
        End Function
        ''' <summary>
        ''' Recepción de una orden de compra: crea un documento de entrada del subtipo dado (debe estar en el flujo de la orden:
        ''' si no, "errorFlujoDocumento=subtipo") con las cantidades de la tabla (id del ítem de la orden, recibir, localizacion),
        ''' suma la existencia en la bodega con el costo promedio ponderado (valor neto del ítem en moneda local), suma lo
        ''' recibido a la cantidad ejecutada de cada ítem y, si queda todo recibido, pasa la orden al estado resultado del flujo.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_recibirOC(ByVal p_int_idOC As Integer, ByVal p_int_subtipo As Integer, ByVal p_dtt_items As DataTable, ByVal p_int_bodega As Integer, ByVal p_str_observaciones As String, ByVal p_str_codigo As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_obj_mov As New MovimientoInventario With {.a_int_idOrigen = p_int_idOC, .a_int_subtipo = p_int_subtipo, .a_dtt_items = p_dtt_items, .a_int_bodega = p_int_bodega,
                                                             .a_str_columna = "recibir", .a_bol_salida = False, .a_int_tipoDestino = enu_tipoDocumento.entrada,
                                                             .a_str_observaciones = p_str_observaciones, .a_str_codigo = p_str_codigo, .a_int_usuario = p_int_usuario, .a_str_eid = p_str_eid, .a_str_uid = p_str_uid}
            Return f_str_moverInventario(l_obj_mov)
        End Function
        ''' <summary>
        ''' Recostea los ítems del documento de los tipos marcados: actividades (valor hora del cargo del usuario asignado al
        ''' documento), repuestos y otros recursos (costo del catálogo en la bodega del ítem o, sin bodega o sin costo allí, el
        ''' promedio de las bodegas con costo) y gastos (valor del detalle de gasto ligado al ítem). Los catálogos con
        ''' bloquearCostear no se tocan. Deja el costo planeado y ejecutado y totaliza el documento. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_recostear(ByVal p_int_idDocumento As Integer, ByVal p_bol_actividades As Boolean, ByVal p_bol_repuestos As Boolean, ByVal p_bol_otros As Boolean, ByVal p_bol_gastos As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            If p_int_idDocumento <= 0 Then Return "Documento no válido"
            If Not (p_bol_actividades OrElse p_bol_repuestos OrElse p_bol_otros OrElse p_bol_gastos) Then Return "Seleccione el tipo de ítems a recostear"
            Try
                Dim l_dbl_valorHora As Double = f_dbl_numero(f_obj_escalar("select c.valorHora from doc_documento d inner join seg_usuario u on u.id = d.id_usuario_asignado inner join seg_cargo c on c.id = u.id_cargo where d.id = @d", "@d", p_int_idDocumento))
                Dim l_dtt As DataTable = f_dtt_consultar("select i.id, i.id_catalogo, coalesce(i.id_bodega, 0) as id_bodega, coalesce(c.id_tipoCatalogo, 0) as tipo, coalesce(c.bloquearCostear, 0) as bloquear," &
                    " (select g.valor from `gas_documento.ot_detalleGasto` og inner join gas_detalleGasto g on g.id = og.id_detalleGasto where og.id_itemDocumento = i.id and og.active = 1 order by og.id desc limit 1) as gasto" &
                    " from doc_itemDocumento i left join cat_catalogo c on c.id = i.id_catalogo where i.id_documento = @d and i.active = 1", "@d", p_int_idDocumento)
                For Each l_drw As DataRow In l_dtt.Rows
                    If f_bol_valor(l_drw("bloquear")) Then Continue For
                    Dim l_int_tipo As Integer = f_int_valor(l_drw("tipo"))
                    Dim l_obj_costo As Object = Nothing
                    If p_bol_gastos AndAlso Not IsDBNull(l_drw("gasto")) Then
                        l_obj_costo = f_dbl_numero(l_drw("gasto"))
                    ElseIf p_bol_actividades AndAlso l_int_tipo = enu_tipoCatalogo.actividad Then
                        l_obj_costo = l_dbl_valorHora
                    ElseIf (p_bol_repuestos AndAlso l_int_tipo = enu_tipoCatalogo.repuesto) OrElse (p_bol_otros AndAlso (l_int_tipo = enu_tipoCatalogo.Otros OrElse l_int_tipo = enu_tipoCatalogo.Productos)) Then
                        l_obj_costo = f_dbl_costoCatalogo(f_int_valor(l_drw("id_catalogo")), f_int_valor(l_drw("id_bodega")))
                    End If
                    If l_obj_costo Is Nothing Then Continue For
                    f_int_ejecutar("update doc_itemDocumento set costoPlaneado = @c, costoEjecutado = @c, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@c", CDbl(l_obj_costo), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw("id")))
                Next
                Return f_str_totalizarDocumento(p_int_idDocumento, True, p_str_eid, p_int_usuario)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Valida que ninguna categoría (ítem superior) de la tabla quede sin ítems activos al quitar los suyos: devuelve un
        ''' mensaje por cada categoría que quedaría vacía o "" si ninguna.
        ''' </summary>
        Public Shared Function f_str_validarCategoriasSinHijos(ByVal p_obj_idDocumento As Object, ByVal p_dtt_categorias As DataTable, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_dtt_categorias Is Nothing Then Return ""
            Dim l_str As String = ""
            For Each l_drw As DataRow In p_dtt_categorias.Rows
                Dim l_intV As Integer() = Miscelanea.f_intV_crearLista(f_str_valor(l_drw("ids")))
                Dim l_int_quedan As Integer = f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento where id_documento = @d and active = 1 and id_itemDocumento_superior = @s and id not in (" &
                                                                        String.Join(",", l_intV.Concat({0})) & ")", "@d", f_int_valor(p_obj_idDocumento), "@s", f_int_valor(l_drw("id_itemDocumento_superior"))))
                If l_int_quedan = 0 Then l_str &= "La categoría " & f_str_valor(l_drw("itemDocumento")) & " no puede quedar sin elementos<br />"
            Next
            Return l_str
        End Function
        ''' <summary>
        ''' Aprobación de una cotización desde los servicios: la pasa al estado APR de las cotizaciones con las notas dadas.
        ''' El resultado (vacío o el error) se deja en el último argumento.
        ''' </summary>
        Public Shared Sub s_aprobarCotizacion(ByVal p_int_idCotizacion As Integer, ByVal p_enu_estado As capadatos.enu_estadoDocumento, ByVal p_bol_3 As Boolean, ByVal p_int_4 As Integer, ByVal p_int_5 As Integer, ByVal p_bol_6 As Boolean, ByVal p_int_7 As Integer, ByVal p_int_8 As Integer, ByVal p_str_notas As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_13 As Boolean, ByRef p_str_resultado As String)
            Dim l_str_error As String = s_verificarAprobarCotizacion(p_int_idCotizacion, "0", p_str_notas, p_int_usuario, p_str_eid, p_str_uid)
            If l_str_error = "" Then l_str_error = f_str_aprobarCotizacion(p_int_idCotizacion, p_str_notas, p_int_usuario, p_str_eid, p_str_uid, False)
            p_str_resultado &= l_str_error
        End Sub
        ''' <summary>
        ''' Al aprobar una cotización crea, si se eligió subtipo de OT, la orden de trabajo (hija de la cotización, con su
        ''' cliente, sucursal y equipo, el tipo de servicio, departamento y en taller dados) con los ítems de la cotización, y,
        ''' si se pidió requisición, una requisición hija de la OT (subtipo dado o el del flujo de la OT hacia requisiciones)
        ''' con los repuestos. El error, si lo hay, se deja en el último argumento.
        ''' </summary>
        Public Shared Sub s_aprobarCotizacionOT(ByVal p_str_subtipoRQ As String, ByVal p_bol_requisicion2 As Boolean, ByVal p_bol_otPadre As Boolean, ByVal p_int_idCotizacion As Integer, ByVal p_str_subtipoOT As String, ByVal p_bol_requisicion As Boolean, ByVal p_int_tipoServicio As Integer, ByVal p_int_departamento As Integer, ByVal p_bol_enTaller As Boolean, ByVal p_str_subtipoOT2 As String, ByVal p_str_11 As String, ByVal p_str_notas As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_comentario As Boolean, ByRef p_str_nota As String)
            Dim l_int_subtipoOT As Integer = If(f_int_valor(p_str_subtipoOT) > 0, f_int_valor(p_str_subtipoOT), f_int_valor(p_str_subtipoOT2))
            If l_int_subtipoOT <= 0 Then Exit Sub
            Dim l_obj_cot As New capadatos.samm_datos.doc_documento_cotizacion(p_int_idCotizacion, p_int_usuario)
            If l_obj_cot.a_int_id <= 0 Then p_str_nota &= "Cotización no válida" : Exit Sub
            Dim l_obj_ot As New capadatos.samm_datos.doc_documento_ot(p_int_usuario)
            With l_obj_ot
                .a_int_id_equipo = l_obj_cot.a_int_id_equipo
                .a_int_id_sucursal = l_obj_cot.a_int_id_sucursal
                .a_int_id_tipoServicio = p_int_tipoServicio
                .a_int_id_departamentoSolicitud = p_int_departamento
                .a_bol_enTaller = p_bol_enTaller
                .a_str_contacto = l_obj_cot.a_str_contacto
                .a_str_email = l_obj_cot.a_str_email
                .a_str_telefono = l_obj_cot.a_str_telefono
                .a_str_cargo = l_obj_cot.a_str_cargo
                .a_str_motivoServicio = p_str_notas
            End With
            Dim l_str_error As String = f_str_crearDocumentoHijo(l_obj_ot, l_obj_cot, l_int_subtipoOT, p_int_usuario, p_str_eid, p_str_uid)
            If l_str_error = "" Then l_str_error = f_str_replicarItems(p_int_idCotizacion, l_obj_ot.a_int_id, enu_replicarItems.xActividadesPlan, p_int_usuario, p_str_eid, p_str_uid)
            If l_str_error = "" Then l_str_error = f_str_totalizarDocumento(l_obj_ot.a_int_id, True, p_str_eid, p_int_usuario)
            If l_str_error = "" AndAlso (p_bol_requisicion OrElse p_bol_requisicion2) Then
                Dim l_int_subtipoRQ As Integer = f_int_valor(p_str_subtipoRQ)
                If l_int_subtipoRQ <= 0 Then
                    Dim l_dtt As DataTable = f_dtt_flujo(l_int_subtipoOT, l_obj_ot.a_int_id_estadoTipoDocumento, 0, enu_tipoDocumento.requisicion)
                    If l_dtt.Rows.Count > 0 Then l_int_subtipoRQ = f_int_valor(l_dtt.Rows(0)("id_subtipoDocumento_destino"))
                End If
                If l_int_subtipoRQ <= 0 Then
                    l_str_error = "errorFlujoDocumento=" & l_int_subtipoOT
                Else
                    Dim l_obj_rq As New capadatos.samm_datos.doc_documento_requisicion(0, p_int_usuario)
                    l_obj_rq.a_int_id_sucursal = l_obj_cot.a_int_id_sucursal
                    l_obj_rq.a_str_observaciones = p_str_notas
                    l_str_error = f_str_crearDocumentoHijo(l_obj_rq, l_obj_ot, l_int_subtipoRQ, p_int_usuario, p_str_eid, p_str_uid)
                    If l_str_error = "" Then
                        For Each l_drw As DataRow In f_dtt_consultar("select i.id from doc_itemDocumento i inner join cat_catalogo c on c.id = i.id_catalogo where i.id_documento = @d and i.active = 1 and c.id_tipoCatalogo = @t",
                                                                     "@d", l_obj_ot.a_int_id, "@t", CInt(enu_tipoCatalogo.repuesto)).Rows
                            l_str_error &= f_str_copiarItem(f_int_valor(l_drw("id")), l_obj_rq.a_int_id, False, p_int_usuario, p_str_eid, p_str_uid)
                        Next
                        If l_str_error = "" Then l_str_error = f_str_totalizarDocumento(l_obj_rq.a_int_id, True, p_str_eid, p_int_usuario)
                    End If
                End If
            End If
            p_str_nota &= l_str_error
        End Sub
        ''' <summary>
        ''' Copia al estado nuevo las reglas de flujo (doc_flujoDocumento) que salen del estado con el código dado (p. ej. CUR)
        ''' de su mismo tipo de documento: cada flujo se duplica con el estado nuevo como estado de origen.
        ''' </summary>
        Public Shared Sub s_copiarReglasDeFlujoDocumento(ByVal p_obj_estado As capadatos.samm_datos.doc_estadoTipoDocumento, ByVal p_str_codigo As String, ByVal p_int_usuario As Integer)
            If p_obj_estado Is Nothing OrElse p_obj_estado.a_int_id <= 0 Then Exit Sub
            Dim l_int_modelo As Integer = f_int_estadoDocumento(p_str_codigo, p_obj_estado.a_int_id_tipoDocumento)
            If l_int_modelo <= 0 OrElse l_int_modelo = p_obj_estado.a_int_id Then Exit Sub
            f_int_ejecutar("insert into doc_flujoDocumento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, flujoDocumento, flujoDocumento_codigo, replicarAtributos, restrictivo," &
                           " id_estadoTipoDocumento_origen, id_estadoTipoDocumento_resultado, id_subtipoDocumento_destino, id_subtipoDocumento_origen, replicarComentario, replicarItems, replicarItemsActividades)" &
                           " select eid, uid, 1, @ahora, @ahora, @u, @u, flujoDocumento, flujoDocumento_codigo, replicarAtributos, restrictivo, @nuevo, id_estadoTipoDocumento_resultado, id_subtipoDocumento_destino," &
                           " id_subtipoDocumento_origen, replicarComentario, replicarItems, replicarItemsActividades from doc_flujoDocumento where active = 1 and id_estadoTipoDocumento_origen = @modelo",
                           "@ahora", Now, "@u", p_int_usuario, "@nuevo", p_obj_estado.a_int_id, "@modelo", l_int_modelo)
        End Sub
        ''' <summary>Aprueba la cotización: la pasa al estado APR con las notas. Devuelve "" o el error.</summary>
        Public Shared Function s_soloaprobarCotizacion(ByVal p_int_idCotizacion As Integer, ByVal p_str_subtipoOT As String, ByVal p_str_notas As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_comentario As Boolean, ByVal p_str_nota As String, ByVal p_strV_adjuntos As String()) As String
            If Not String.IsNullOrEmpty(p_str_nota) Then Return p_str_nota
            Return f_str_aprobarCotizacion(p_int_idCotizacion, p_str_notas, p_int_usuario, p_str_eid, p_str_uid, p_bol_comentario)
        End Function
        ''' <summary>
        ''' La cotización se puede aprobar: existe, no está aprobada, tiene ítems, su tipo tiene estado APR, el perfil del
        ''' usuario puede usarlo y, si el estado exige observaciones, hay notas. Devuelve "" o el motivo.
        ''' </summary>
        Public Shared Function s_verificarAprobarCotizacion(ByVal p_int_idCotizacion As Integer, ByVal p_str_subtipoOT As String, ByVal p_str_notas As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select id_tipoDocumento, id_estadoTipoDocumento from doc_documento where id = @id and active = 1", "@id", p_int_idCotizacion)
            If l_dtt.Rows.Count = 0 Then Return "Cotización no válida"
            Dim l_int_aprobado As Integer = f_int_estadoDocumento("APR", f_int_valor(l_dtt.Rows(0)("id_tipoDocumento")))
            If l_int_aprobado <= 0 Then Return "No hay estado aprobado (APR) para las cotizaciones"
            If f_int_valor(l_dtt.Rows(0)("id_estadoTipoDocumento")) = l_int_aprobado Then Return "La cotización ya está aprobada"
            If f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento where id_documento = @id and active = 1", "@id", p_int_idCotizacion)) = 0 Then Return "La cotización no tiene ítems"
            If Not f_bol_perfilPuedeUsarEstado(l_int_aprobado, p_int_usuario) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "permisoInvalido")
            If f_bol_valor(f_obj_escalar("select observacionesObligatorio from doc_estadoTipoDocumento where id = @e", "@e", l_int_aprobado)) AndAlso String.IsNullOrWhiteSpace(p_str_notas) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "observacionObligatorio")
            End If
            Return ""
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
                ' La clave del texto: la ventana del cambio de estado la reconoce y muestra su texto.
                Return "observacionObligatorio"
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
        ' Datos de una entrega (salida) o recepción (entrada) de inventario desde un documento origen.
        Private Class MovimientoInventario
            Public a_int_idOrigen As Integer
            Public a_int_subtipo As Integer
            Public a_dtt_items As DataTable
            Public a_int_bodega As Integer
            Public a_str_columna As String
            Public a_bol_salida As Boolean
            Public a_int_tipoDestino As Integer
            Public a_str_observaciones As String = ""
            Public a_str_codigo As String = ""
            Public a_int_usuario As Integer
            Public a_int_usuarioRecibe As Integer
            Public a_str_eid As String = ""
            Public a_str_uid As String = ""
        End Class
        ' Argumentos 5 a 9 de f_str_entregarRQ: (usuario, eid, uid) o (observaciones, código, usuario, eid, uid).
        Private Shared Sub s_leerArgumentosMovimiento(ByVal p_obj_mov As MovimientoInventario, ByVal p_obj_5 As Object, ByVal p_obj_6 As Object, ByVal p_obj_7 As Object, ByVal p_str_eid As String, ByVal p_str_uid As String)
            If p_str_eid Is Nothing AndAlso p_str_uid Is Nothing Then
                p_obj_mov.a_int_usuario = f_int_valor(p_obj_5) : p_obj_mov.a_str_eid = f_str_valor(p_obj_6) : p_obj_mov.a_str_uid = f_str_valor(p_obj_7)
            Else
                p_obj_mov.a_str_observaciones = f_str_valor(p_obj_5) : p_obj_mov.a_str_codigo = f_str_valor(p_obj_6) : p_obj_mov.a_int_usuario = f_int_valor(p_obj_7)
                p_obj_mov.a_str_eid = If(p_str_eid, "") : p_obj_mov.a_str_uid = If(p_str_uid, "")
            End If
        End Sub
        ' Flujos activos desde el subtipo y estado de origen (o desde cualquier estado, 0) hacia el subtipo destino (si se da)
        ' o hacia un subtipo del tipo destino (si se da); primero los del estado exacto.
        Private Shared Function f_dtt_flujo(ByVal p_int_subtipoOrigen As Integer, ByVal p_int_estadoOrigen As Integer, ByVal p_int_subtipoDestino As Integer, ByVal p_int_tipoDestino As Integer) As DataTable
            Return f_dtt_consultar("select f.* from doc_flujoDocumento f inner join doc_subtipoDocumento s on s.id = f.id_subtipoDocumento_destino where f.active = 1 and f.id_subtipoDocumento_origen = @origen" &
                                   " and (f.id_estadoTipoDocumento_origen = @estado or coalesce(f.id_estadoTipoDocumento_origen, 0) = 0)" &
                                   " and (@destino = 0 or f.id_subtipoDocumento_destino = @destino) and (@tipo = 0 or s.id_tipoDocumento = @tipo)" &
                                   " order by coalesce(f.id_estadoTipoDocumento_origen, 0) desc, f.id",
                                   "@origen", p_int_subtipoOrigen, "@estado", p_int_estadoOrigen, "@destino", p_int_subtipoDestino, "@tipo", p_int_tipoDestino)
        End Function
        ' Siguiente número del subtipo (el de la capa de datos, que también numera al insertar).
        Private Shared Function f_int_siguienteNumero(ByVal p_int_subtipo As Integer) As Integer
            Return capadatos.samm_datos.doc_documento.f_int_siguienteNumero(p_int_subtipo)
        End Function
        ' Inserta el documento nuevo (objeto de la clase de su tipo ya llenado con lo propio) del subtipo, hijo del documento
        ' padre dado (si lo hay, del que toma cliente, proveedor, moneda, trm y prioridad), con número, prefijo, fecha y estado
        ' inicial. Devuelve "" o el error.
        Private Shared Function f_str_crearDocumentoHijo(ByVal p_obj_nuevo As capadatos.samm_datos.doc_documento, ByVal p_obj_padre As capadatos.samm_datos.doc_documento, ByVal p_int_subtipo As Integer,
                                                         ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, Optional ByVal p_int_estado As Integer = 0) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select id_tipoDocumento, prefijo from doc_subtipoDocumento where id = @s and active = 1", "@s", p_int_subtipo)
            If l_dtt.Rows.Count = 0 Then Return "Subtipo de documento no válido"
            With p_obj_nuevo
                .a_int_id_tipodocumento = f_int_valor(l_dtt.Rows(0)("id_tipoDocumento"))
                .a_int_id_subtipoDocumento = p_int_subtipo
                .a_str_prefijo = f_str_valor(l_dtt.Rows(0)("prefijo"))
                .a_int_id_estadoTipoDocumento = If(p_int_estado > 0, p_int_estado, f_int_estadoInicial(p_int_subtipo, p_str_eid))
                .a_dat_fecha_fh = Now
                If p_obj_padre IsNot Nothing AndAlso p_obj_padre.a_int_id > 0 Then
                    .a_int_id_documento = p_obj_padre.a_int_id
                    If .a_int_id_tercero_cliente <= 0 Then .a_int_id_tercero_cliente = p_obj_padre.a_int_id_tercero_cliente
                    If .a_int_id_tercero_proveedor <= 0 Then .a_int_id_tercero_proveedor = p_obj_padre.a_int_id_tercero_proveedor
                    If .a_int_id_moneda <= 0 Then .a_int_id_moneda = p_obj_padre.a_int_id_moneda
                    If .a_dbl_trm = 0 Then .a_dbl_trm = p_obj_padre.a_dbl_trm
                    If .a_int_id_prioridadDocumento <= 0 Then .a_int_id_prioridadDocumento = p_obj_padre.a_int_id_prioridadDocumento
                End If
                .a_int_documento_numero = f_int_siguienteNumero(p_int_subtipo)
            End With
            Return p_obj_nuevo.f_strInsertar(p_str_uid, p_str_eid, Nothing)
        End Function
        ' Copia un ítem a otro documento como hijo suyo (id_itemDocumento_superior); con p_bol_ejecutado la cantidad es la
        ' ejecutada del ítem, si no la planeada; la cantidad ejecutada de la copia queda en 0. Devuelve "" o el error.
        Private Shared Function f_str_copiarItem(ByVal p_int_idItem As Integer, ByVal p_int_idDestino As Integer, ByVal p_bol_ejecutado As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_obj_origen As New capadatos.samm_datos.doc_itemDocumento(p_int_idItem, p_int_usuario)
            Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(p_int_usuario)
            With l_obj_item
                .a_int_id_documento = p_int_idDestino
                .a_int_id_itemDocumento_superior = p_int_idItem
                .a_int_id_catalogo = l_obj_origen.a_int_id_catalogo
                .a_str_itemDocumento = l_obj_origen.a_str_itemDocumento
                .a_str_itemDocumento_codigo = l_obj_origen.a_str_itemDocumento_codigo
                .a_str_detalle = l_obj_origen.a_str_detalle
                .a_int_id_bodega = l_obj_origen.a_int_id_bodega
                .a_int_id_centroCosto = l_obj_origen.a_int_id_centroCosto
                .a_int_id_incoterm = l_obj_origen.a_int_id_incoterm
                .a_int_id_listaprecio = l_obj_origen.a_int_id_listaprecio
                .a_dbl_cantidadPlaneado = If(p_bol_ejecutado, l_obj_origen.a_dbl_cantidadEjecutado, l_obj_origen.a_dbl_cantidadPlaneado)
                .a_dbl_valorUnitarioPlaneado = l_obj_origen.a_dbl_valorUnitarioPlaneado
                .a_dbl_valorUnitarioEjecutado = l_obj_origen.a_dbl_valorUnitarioPlaneado
                .a_dbl_porcdto = l_obj_origen.a_dbl_porcdto
                .a_dbl_porciva = l_obj_origen.a_dbl_porciva
                .a_dbl_costoPlaneado = l_obj_origen.a_dbl_costoPlaneado
                .a_dbl_porcentajeCliente = l_obj_origen.a_dbl_porcentajeCliente
                .a_dbl_porcentajeDistribuidor = l_obj_origen.a_dbl_porcentajeDistribuidor
                .a_dbl_porcentajeFabricante = l_obj_origen.a_dbl_porcentajeFabricante
                .a_bol_esUrgente = l_obj_origen.a_bol_esUrgente
                .a_bol_costear = l_obj_origen.a_bol_costear
            End With
            Return f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
        End Function
        ' Replica los ítems activos del documento origen en el destino según enu_replicarItems (0: no replica); los que ya
        ' tienen copia en el destino no se repiten. Devuelve "" o el error.
        Private Shared Function f_str_replicarItems(ByVal p_int_idOrigen As Integer, ByVal p_int_idDestino As Integer, ByVal p_int_modo As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_int_modo <= 0 Then Return ""
            Dim l_str_errores As String = ""
            Dim l_dtt As DataTable = f_dtt_consultar("select i.id, coalesce(c.id_tipoCatalogo, 0) as tipo from doc_itemDocumento i left join cat_catalogo c on c.id = i.id_catalogo" &
                                                     " where i.id_documento = @o and i.active = 1 and not exists (select 1 from doc_itemDocumento h where h.id_documento = @d and h.active = 1 and h.id_itemDocumento_superior = i.id) order by i.id",
                                                     "@o", p_int_idOrigen, "@d", p_int_idDestino)
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_bol_actividad As Boolean = f_int_valor(l_drw("tipo")) = enu_tipoCatalogo.actividad
                Dim l_bol_ejecutado As Boolean
                Select Case CType(p_int_modo, enu_replicarItems)
                    Case enu_replicarItems.xActividadesEjecucion : l_bol_ejecutado = True
                    Case enu_replicarItems.xActividadesEjecucionPlanItems : l_bol_ejecutado = l_bol_actividad
                    Case enu_replicarItems.xActividadesPlanItemsEjecucion : l_bol_ejecutado = Not l_bol_actividad
                    Case Else : l_bol_ejecutado = False
                End Select
                l_str_errores &= f_str_copiarItem(f_int_valor(l_drw("id")), p_int_idDestino, l_bol_ejecutado, p_int_usuario, p_str_eid, p_str_uid)
            Next
            Return l_str_errores
        End Function
        ' Pasa el documento al estado resultado de un flujo (sin exigir perfil: lo autoriza el flujo) y deja el histórico.
        Private Shared Sub s_aplicarEstadoFlujo(ByVal p_int_idDocumento As Integer, ByVal p_int_idEstado As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_str_notas As String)
            If p_int_idEstado <= 0 Then Exit Sub
            If f_int_valor(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", p_int_idDocumento)) = p_int_idEstado Then Exit Sub
            Dim l_bol_cierra As Boolean = String.Equals(f_str_valor(f_obj_escalar("select estadoTipoDocumento_codigo from doc_estadoTipoDocumento where id = @e", "@e", p_int_idEstado)), "CER", StringComparison.OrdinalIgnoreCase)
            f_int_ejecutar("update doc_documento set id_estadoTipoDocumento = @estado, fechaModificacion = @ahora, id_usuario_modifico = @usuario" & If(l_bol_cierra, ", fechaCierre_ff = @hoy", "") & " where id = @id",
                           "@estado", p_int_idEstado, "@ahora", Now, "@usuario", p_int_usuario, "@hoy", Today, "@id", p_int_idDocumento)
            f_int_ejecutar("insert into doc_documento_estadoTipoDocumento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_estadoTipoDocumento, notas)" &
                           " values (@eid, @uid, 1, @ahora, @ahora, @usuario, @usuario, @id, @estado, @notas)",
                           "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@usuario", p_int_usuario, "@id", p_int_idDocumento, "@estado", p_int_idEstado, "@notas", p_str_notas)
        End Sub
        ' Pasa la cotización al estado APR de su tipo con las notas. Devuelve "" o el error.
        Private Shared Function f_str_aprobarCotizacion(ByVal p_int_idCotizacion As Integer, ByVal p_str_notas As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_comentario As Boolean) As String
            Dim l_obj_cot As New capadatos.samm_datos.doc_documento(p_int_idCotizacion, p_int_usuario)
            If l_obj_cot.a_int_id <= 0 Then Return "Cotización no válida"
            Dim l_int_aprobado As Integer = f_int_estadoDocumento("APR", l_obj_cot.a_int_id_tipodocumento)
            If l_int_aprobado <= 0 Then Return "No hay estado aprobado (APR) para las cotizaciones"
            Return f_str_cambiarEstado(l_obj_cot, l_int_aprobado, p_str_eid, p_str_uid, p_int_usuario, If(p_str_notas, ""), Date.MinValue)
        End Function
        ' Costo del catálogo en la bodega (si tiene costo allí) o el promedio de las bodegas con costo; 0 si no hay.
        Private Shared Function f_dbl_costoCatalogo(ByVal p_int_idCatalogo As Integer, ByVal p_int_bodega As Integer) As Double
            If p_int_bodega > 0 Then
                Dim l_dbl_costo As Double = f_dbl_numero(f_obj_escalar("select costo from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b and active = 1 order by id", "@c", p_int_idCatalogo, "@b", p_int_bodega))
                If l_dbl_costo > 0 Then Return l_dbl_costo
            End If
            Return f_dbl_numero(f_obj_escalar("select avg(costo) from cat_catalogo_bodega where id_catalogo = @c and active = 1 and costo > 0", "@c", p_int_idCatalogo))
        End Function
        ' Suma (entrada) o resta (salida) la cantidad a la existencia del catálogo en la bodega; en las entradas con costo
        ' recalcula el costo promedio ponderado y guarda la localización dada. Crea la fila si no existe.
        Private Shared Sub s_moverExistencia(ByVal p_int_idCatalogo As Integer, ByVal p_int_bodega As Integer, ByVal p_dbl_cantidad As Double, ByVal p_dbl_costoUnitario As Double, ByVal p_str_localizacion As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
            Dim l_dtt As DataTable = f_dtt_consultar("select id, coalesce(existencia, 0) as existencia, coalesce(costo, 0) as costo from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b and active = 1 order by id", "@c", p_int_idCatalogo, "@b", p_int_bodega)
            If l_dtt.Rows.Count = 0 Then
                f_int_ejecutar("insert into cat_catalogo_bodega (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_catalogo, id_bodega, existencia, disponible, costo, localizacion)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @c, @b, @q, @q, @costo, @loc)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@c", p_int_idCatalogo, "@b", p_int_bodega, "@q", p_dbl_cantidad, "@costo", Math.Max(p_dbl_costoUnitario, 0), "@loc", If(p_str_localizacion, ""))
                Exit Sub
            End If
            Dim l_dbl_existencia As Double = CDbl(l_dtt.Rows(0)("existencia"))
            Dim l_dbl_costo As Double = CDbl(l_dtt.Rows(0)("costo"))
            If p_dbl_cantidad > 0 AndAlso p_dbl_costoUnitario > 0 Then
                Dim l_dbl_base As Double = Math.Max(l_dbl_existencia, 0)
                l_dbl_costo = Math.Round((l_dbl_base * l_dbl_costo + p_dbl_cantidad * p_dbl_costoUnitario) / (l_dbl_base + p_dbl_cantidad), 6)
            End If
            f_int_ejecutar("update cat_catalogo_bodega set existencia = @e, disponible = coalesce(disponible, 0) + @q, costo = @costo," &
                           " localizacion = case when @loc = '' then localizacion else @loc end, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                           "@e", l_dbl_existencia + p_dbl_cantidad, "@q", p_dbl_cantidad, "@costo", l_dbl_costo, "@loc", If(p_str_localizacion, ""), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_dtt.Rows(0)("id")))
        End Sub
        ' Entrega (salida) o recepción (entrada) de inventario desde el documento origen: valida, crea el documento destino
        ' con un ítem por línea, mueve existencias, actualiza lo ejecutado del origen y, si quedó completo, aplica el estado
        ' resultado del flujo al origen. Devuelve "" o el error.
        Private Shared Function f_str_moverInventario(ByVal p_obj_mov As MovimientoInventario) As String
            With p_obj_mov
                Dim l_obj_origen As New capadatos.samm_datos.doc_documento(.a_int_idOrigen, .a_int_usuario)
                If l_obj_origen.a_int_id <= 0 Then Return "Documento no válido"
                If .a_int_bodega <= 0 Then Return "Seleccione la bodega"
                If .a_dtt_items Is Nothing OrElse Not .a_dtt_items.Columns.Contains(.a_str_columna) Then Return "No hay ítems para procesar"
                ' Flujo del origen (subtipo y estado) hacia el subtipo destino o, si el dado no es del tipo destino, el primero hacia ese tipo.
                Dim l_int_subtipo As Integer = .a_int_subtipo
                If f_int_valor(f_obj_escalar("select id_tipoDocumento from doc_subtipoDocumento where id = @s", "@s", l_int_subtipo)) <> .a_int_tipoDestino Then l_int_subtipo = 0
                Dim l_dtt_flujo As DataTable = f_dtt_flujo(l_obj_origen.a_int_id_subtipoDocumento, l_obj_origen.a_int_id_estadoTipoDocumento, l_int_subtipo, .a_int_tipoDestino)
                If l_dtt_flujo.Rows.Count = 0 Then Return "errorFlujoDocumento=" & .a_int_subtipo
                l_int_subtipo = f_int_valor(l_dtt_flujo.Rows(0)("id_subtipoDocumento_destino"))
                Dim l_bol_puedeSerMayor As Boolean = f_bol_valor(f_obj_escalar("select puedeSerMayor from doc_tipoDocumento where id = @t", "@t", l_obj_origen.a_int_id_tipodocumento))
                Dim l_bol_salidasEnRojo As Boolean = f_bol_valor(f_obj_escalar("select salidasEnRojo from gen_bodega where id = @b", "@b", .a_int_bodega))
                ' Validación de cada línea antes de escribir nada.
                Dim l_lst As New List(Of Object())
                For Each l_drw As DataRow In .a_dtt_items.Rows
                    Dim l_dbl_cantidad As Double = f_dbl_numero(l_drw(.a_str_columna))
                    If l_dbl_cantidad = 0 Then Continue For
                    If l_dbl_cantidad < 0 Then Return "Cantidad no válida"
                    Dim l_dtt_item As DataTable = f_dtt_consultar("select i.id, i.id_catalogo, i.itemDocumento, coalesce(i.cantidadPlaneado, 0) as planeado, coalesce(i.cantidadEjecutado, 0) as ejecutado," &
                                                                  " coalesce(i.valorUnitarioPlaneado, 0) as valor, coalesce(i.subtotalPlaneado, 0) as subtotal from doc_itemDocumento i where i.id = @id and i.id_documento = @d and i.active = 1",
                                                                  "@id", f_int_valor(l_drw("id")), "@d", .a_int_idOrigen)
                    If l_dtt_item.Rows.Count = 0 Then Return "El ítem " & f_str_valor(l_drw("id")) & " no es del documento"
                    Dim l_drw_item As DataRow = l_dtt_item.Rows(0)
                    Dim l_dbl_pendiente As Double = CDbl(l_drw_item("planeado")) - CDbl(l_drw_item("ejecutado"))
                    If Not l_bol_puedeSerMayor AndAlso l_dbl_cantidad > l_dbl_pendiente + 0.000001 Then
                        Return "La cantidad de " & f_str_valor(l_drw_item("itemDocumento")) & " (" & l_dbl_cantidad & ") supera la pendiente (" & l_dbl_pendiente & ")"
                    End If
                    If .a_bol_salida AndAlso Not l_bol_salidasEnRojo Then
                        Dim l_dbl_existencia As Double = f_dbl_numero(f_obj_escalar("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b and active = 1 order by id", "@c", f_int_valor(l_drw_item("id_catalogo")), "@b", .a_int_bodega))
                        If l_dbl_cantidad > l_dbl_existencia + 0.000001 Then
                            Return "No hay existencia suficiente de " & f_str_valor(l_drw_item("itemDocumento")) & " en la bodega (" & l_dbl_existencia & ")"
                        End If
                    End If
                    l_lst.Add(New Object() {l_drw_item, l_dbl_cantidad, If(l_drw.Table.Columns.Contains("localizacion"), f_str_valor(l_drw("localizacion")), "")})
                Next
                If l_lst.Count = 0 Then Return "No hay cantidades para procesar"
                Try
                    ' Documento destino.
                    Dim l_obj_destino As capadatos.samm_datos.doc_documento
                    If .a_bol_salida Then
                        Dim l_obj_salida As New capadatos.samm_datos.doc_documento_salida(.a_int_usuario)
                        l_obj_salida.a_str_observaciones = .a_str_observaciones
                        l_obj_salida.a_int_id_usuario_recibe = .a_int_usuarioRecibe
                        l_obj_salida.a_int_id_sucursal = f_int_valor(f_obj_escalar("select id_sucursal from `doc_documento.requisicion` where id = @id", "@id", .a_int_idOrigen))
                        l_obj_destino = l_obj_salida
                    Else
                        Dim l_obj_entrada As New capadatos.samm_datos.doc_documento_entrada(.a_int_usuario)
                        l_obj_entrada.a_str_observaciones = .a_str_observaciones
                        l_obj_entrada.a_int_id_usuario_recibe = .a_int_usuario
                        l_obj_entrada.a_int_id_sucursal = f_int_valor(f_obj_escalar("select id_sucursal from `doc_documento.ordenCompra` where id = @id", "@id", .a_int_idOrigen))
                        l_obj_destino = l_obj_entrada
                    End If
                    l_obj_destino.a_str_documento_codigo = .a_str_codigo
                    Dim l_str_error As String = f_str_crearDocumentoHijo(l_obj_destino, l_obj_origen, l_int_subtipo, .a_int_usuario, .a_str_eid, .a_str_uid)
                    If l_str_error <> "" Then Return l_str_error
                    ' Factor de moneda de los costos de entrada: la trm del documento o el cambio de su moneda (1 para la local).
                    Dim l_dbl_factor As Double = 1
                    If Not .a_bol_salida AndAlso l_obj_origen.a_int_id_moneda > 1 Then
                        l_dbl_factor = If(l_obj_origen.a_dbl_trm > 0, l_obj_origen.a_dbl_trm, f_dbl_numero(f_obj_escalar("select cambio from gen_moneda where id = @m", "@m", l_obj_origen.a_int_id_moneda)))
                        If l_dbl_factor <= 0 Then l_dbl_factor = 1
                    End If
                    For Each l_objV As Object() In l_lst
                        Dim l_drw_item As DataRow = CType(l_objV(0), DataRow)
                        Dim l_dbl_cantidad As Double = CDbl(l_objV(1))
                        Dim l_int_catalogo As Integer = f_int_valor(l_drw_item("id_catalogo"))
                        Dim l_dbl_costo As Double
                        If .a_bol_salida Then
                            l_dbl_costo = f_dbl_costoCatalogo(l_int_catalogo, .a_int_bodega)
                        Else
                            l_dbl_costo = If(CDbl(l_drw_item("planeado")) > 0, CDbl(l_drw_item("subtotal")) / CDbl(l_drw_item("planeado")), CDbl(l_drw_item("valor"))) * l_dbl_factor
                        End If
                        Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(.a_int_usuario)
                        Dim l_obj_itemOrigen As New capadatos.samm_datos.doc_itemDocumento(f_int_valor(l_drw_item("id")), .a_int_usuario)
                        With l_obj_item
                            .a_int_id_documento = l_obj_destino.a_int_id
                            .a_int_id_itemDocumento_superior = l_obj_itemOrigen.a_int_id
                            .a_int_id_catalogo = l_int_catalogo
                            .a_str_itemDocumento = l_obj_itemOrigen.a_str_itemDocumento
                            .a_str_itemDocumento_codigo = l_obj_itemOrigen.a_str_itemDocumento_codigo
                            .a_int_id_bodega = p_obj_mov.a_int_bodega
                            .a_int_id_centroCosto = l_obj_itemOrigen.a_int_id_centroCosto
                            .a_dbl_cantidadPlaneado = l_dbl_cantidad
                            .a_dbl_cantidadEjecutado = l_dbl_cantidad
                            .a_dbl_valorUnitarioPlaneado = l_obj_itemOrigen.a_dbl_valorUnitarioPlaneado
                            .a_dbl_valorUnitarioEjecutado = l_obj_itemOrigen.a_dbl_valorUnitarioPlaneado
                            .a_dbl_porcdto = l_obj_itemOrigen.a_dbl_porcdto
                            .a_dbl_porciva = l_obj_itemOrigen.a_dbl_porciva
                            .a_dbl_costoPlaneado = l_dbl_costo
                            .a_dbl_costoEjecutado = l_dbl_costo
                            .a_bol_afectoInventario = True
                        End With
                        l_str_error = f_str_guardarItemDocumento(l_obj_item, True, .a_str_uid, .a_str_eid, .a_int_usuario, False)
                        If l_str_error <> "" Then Return l_str_error
                        s_moverExistencia(l_int_catalogo, .a_int_bodega, If(.a_bol_salida, -l_dbl_cantidad, l_dbl_cantidad), If(.a_bol_salida, 0, l_dbl_costo), CStr(l_objV(2)), .a_int_usuario, .a_str_eid, .a_str_uid)
                        f_int_ejecutar("update doc_itemDocumento set cantidadEjecutado = coalesce(cantidadEjecutado, 0) + @q, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                       "@q", l_dbl_cantidad, "@ahora", Now, "@u", .a_int_usuario, "@id", l_obj_itemOrigen.a_int_id)
                    Next
                    l_str_error = f_str_totalizarDocumento(l_obj_destino.a_int_id, True, .a_str_eid, .a_int_usuario)
                    If l_str_error <> "" Then Return l_str_error
                    ' Todo entregado o recibido: el origen pasa al estado resultado del flujo.
                    Dim l_int_pendientes As Integer = f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento i inner join cat_catalogo c on c.id = i.id_catalogo left join cat_subTipoCatalogo st on st.id = c.id_subTipoCatalogo" &
                                                                                " inner join cat_tipoCatalogo t on t.id = coalesce(c.id_tipoCatalogo, st.id_tipoCatalogo)" &
                                                                                " where i.id_documento = @d and i.active = 1 and t.afectaInventario = 1 and coalesce(i.cantidadEjecutado, 0) < coalesce(i.cantidadPlaneado, 0)", "@d", .a_int_idOrigen))
                    If l_int_pendientes = 0 Then s_aplicarEstadoFlujo(.a_int_idOrigen, f_int_valor(l_dtt_flujo.Rows(0)("id_estadoTipoDocumento_resultado")), .a_int_usuario, .a_str_eid, .a_str_uid, .a_str_observaciones)
                    Return ""
                Catch ex As Exception
                    Return ex.Message
                End Try
            End With
        End Function
        ' Crea el documento nuevo (objeto de la clase de su tipo) del subtipo como hijo del padre por el flujo activo del padre
        ' (su subtipo y estado) hacia ese subtipo: réplica de ítems y de atributos según el flujo; el estado del padre no cambia.
        ' Sin flujo devuelve "errorFlujoDocumento=subtipo". Devuelve "" o el error.
        Friend Shared Function f_str_crearDocumentoDesdeFlujo(ByVal p_obj_nuevo As capadatos.samm_datos.doc_documento, ByVal p_obj_padre As capadatos.samm_datos.doc_documento, ByVal p_int_subtipo As Integer,
                                                              ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_dtt_flujo As DataTable = f_dtt_flujo(p_obj_padre.a_int_id_subtipoDocumento, p_obj_padre.a_int_id_estadoTipoDocumento, p_int_subtipo, 0)
            If l_dtt_flujo.Rows.Count = 0 Then Return "errorFlujoDocumento=" & p_int_subtipo
            Try
                Dim l_str_error As String = f_str_crearDocumentoHijo(p_obj_nuevo, p_obj_padre, p_int_subtipo, p_int_usuario, p_str_eid, p_str_uid)
                If l_str_error = "" Then l_str_error = f_str_replicarItems(p_obj_padre.a_int_id, p_obj_nuevo.a_int_id, f_int_valor(l_dtt_flujo.Rows(0)("replicarItems")), p_int_usuario, p_str_eid, p_str_uid)
                If l_str_error = "" AndAlso f_bol_valor(l_dtt_flujo.Rows(0)("replicarAtributos")) Then s_replicarAtributos(p_obj_padre.a_int_id, p_obj_nuevo.a_int_id, p_int_usuario, p_str_eid, p_str_uid)
                If l_str_error = "" Then l_str_error = f_str_totalizarDocumento(p_obj_nuevo.a_int_id, True, p_str_eid, p_int_usuario)
                Return l_str_error
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Copia al documento hijo los atributos del padre que aún no tiene.
        Private Shared Sub s_replicarAtributos(ByVal p_int_padre As Integer, ByVal p_int_hijo As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
            f_int_ejecutar("insert into doc_documentoAtributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_atributo, id_opcionAtributo, documentoAtributo)" &
                           " select @eid, @uid, 1, @ahora, @ahora, @u, @u, @hijo, a.id_atributo, a.id_opcionAtributo, a.documentoAtributo from doc_documentoAtributo a where a.id_documento = @padre and a.active = 1" &
                           " and not exists (select 1 from doc_documentoAtributo b where b.id_documento = @hijo and b.id_atributo = a.id_atributo and b.active = 1)",
                           "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@hijo", p_int_hijo, "@padre", p_int_padre)
        End Sub
        ' Crea un documento sin padre del subtipo (número, prefijo, fecha; estado el dado o el inicial). Devuelve "" o el error.
        Friend Shared Function f_str_crearDocumentoNuevo(ByVal p_obj_nuevo As capadatos.samm_datos.doc_documento, ByVal p_int_subtipo As Integer, ByVal p_int_estado As Integer,
                                                         ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_int_estado > 0 Then
                Return f_str_crearDocumentoHijo(p_obj_nuevo, Nothing, p_int_subtipo, p_int_usuario, p_str_eid, p_str_uid, p_int_estado)
            End If
            Return f_str_crearDocumentoHijo(p_obj_nuevo, Nothing, p_int_subtipo, p_int_usuario, p_str_eid, p_str_uid)
        End Function
    End Class
