    Public Class Reporte
        ''' <summary>
        ''' Se puede reportar en el reporte técnico: su orden de trabajo está en un estado que permite editar (un reporte sin
        ''' orden, o nuevo, siempre).
        ''' </summary>
        Public Shared Function f_bol_puedereportar(ByVal p_int_idReporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, Optional ByVal p_bol_4 As Boolean = False) As Boolean
            If p_int_idReporte <= 0 Then Return True
            Dim l_int_ot As Integer = f_int_valor(f_obj_escalar("select `id_documento.ot` from ort_reporteTecnico where id = @id", "@id", p_int_idReporte))
            If l_int_ot <= 0 Then Return True
            Return Documento.f_bln_puedeEditar(l_int_ot)
        End Function
        ''' <summary>Formato del reporte técnico firmado: el reporte de la categoría ort_reporteTecnico; 0 si no hay.</summary>
        Public Shared Function f_int_idFormatoFirmado(ByVal p_obj_idReporteTecnico As Object, ByVal p_str_eid As String) As Integer
            Return f_int_reporteXCategoria("ort_reporteTecnico")
        End Function
        ''' <summary>
        ''' Crea (si es nuevo) el reporte técnico para la OT: lo liga a la OT (ort_reporteTecnico_ot) y, por cada técnico de la
        ''' lista (ids separados por coma), programa las actividades dadas ("id@cantidad" o "id", separadas por | o coma) desde
        ''' la fecha inicial, repartiendo la duración por igual y una tras otra (sin actividades, una programación con toda la
        ''' duración). Lleva las horas reportadas a los ítems de actividad de la OT. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_crearReporte(ByVal p_int_idOT As Integer, ByVal p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico, ByVal p_str_actividades As String, ByVal p_bol_4 As Boolean, ByVal p_str_tecnicos As String, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_comentario As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, Optional ByVal p_bol_12 As Boolean = Nothing) As String
            If p_obj_reporte Is Nothing Then Return "Reporte no válido"
            Dim l_intV_tecnicos As Integer() = Miscelanea.f_intV_crearLista(p_str_tecnicos)
            If l_intV_tecnicos.Length = 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "noTecnicosReporte")
            Try
                Dim l_str_error As String
                If p_obj_reporte.a_int_id <= 0 Then
                    l_str_error = p_obj_reporte.f_strInsertar(p_str_uid, p_str_eid, Nothing)
                    If l_str_error <> "" Then Return l_str_error
                    If p_int_idOT > 0 Then f_int_ejecutar("update ort_reporteTecnico set `id_documento.ot` = @ot where id = @id", "@ot", p_int_idOT, "@id", p_obj_reporte.a_int_id)
                End If
                If p_int_idOT > 0 AndAlso f_int_valor(f_obj_escalar("select count(*) from ort_reporteTecnico_ot where id_reporteTecnico = @r and `id_documento.ot` = @ot and active = 1", "@r", p_obj_reporte.a_int_id, "@ot", p_int_idOT)) = 0 Then
                    f_int_ejecutar("insert into ort_reporteTecnico_ot (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_reporteTecnico, `id_documento.ot`)" &
                                   " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @r, @ot)", "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@r", p_obj_reporte.a_int_id, "@ot", p_int_idOT)
                End If
                Dim l_lst_actividades As List(Of Integer) = f_lst_actividades(p_str_actividades)
                If l_lst_actividades.Count = 0 Then l_lst_actividades.Add(0)
                Dim l_dbl_porActividad As Double = p_dbl_duracion / l_lst_actividades.Count
                For Each l_int_tecnico As Integer In l_intV_tecnicos
                    Dim l_dat_desde As Date = p_dat_inicio
                    For Each l_int_actividad As Integer In l_lst_actividades
                        s_insertarProgramacion(p_obj_reporte.a_int_id, p_int_idOT, l_int_tecnico, l_int_actividad, l_dat_desde, l_dbl_porActividad, p_str_comentario, p_int_usuario, p_str_eid, p_str_uid)
                        l_dat_desde = l_dat_desde.AddHours(l_dbl_porActividad)
                    Next
                Next
                Return f_str_sincronizarActividadesOT(p_int_idOT, p_int_usuario, p_str_eid, p_str_uid)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Reparte de nuevo el tiempo del reporte entre sus órdenes: la OT k-ésima (por su primera programación) empieza en la
        ''' fecha inicial + k × duración por OT, y las programaciones de cada técnico en ella se ajustan en proporción a esa
        ''' duración, una tras otra. Lleva las horas a las OT. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizaReporte(ByVal p_int_idReporte As Integer, ByVal p_dbl_duracionOT As Double, ByVal p_str_actividades As String, ByVal p_int_usuario As Integer, ByVal p_dat_fin As Date, ByVal p_dat_inicio As Date, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_9 As Boolean, Optional ByVal p_bol_10 As Boolean = Nothing) As String
            Try
                Dim l_dtt_ots As DataTable = f_dtt_consultar("select `id_documento.ot` as ot, min(desde_fh) as desde from ort_programacion where id_reporteTecnico = @r and active = 1 group by `id_documento.ot` order by min(desde_fh)", "@r", p_int_idReporte)
                Dim l_int_k As Integer = 0
                For Each l_drw_ot As DataRow In l_dtt_ots.Rows
                    Dim l_int_ot As Integer = f_int_valor(l_drw_ot("ot"))
                    Dim l_dat_inicioOT As Date = p_dat_inicio.AddHours(p_dbl_duracionOT * l_int_k)
                    Dim l_dtt As DataTable = f_dtt_consultar("select id, id_usuario, coalesce(duracion, 0) as duracion from ort_programacion where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot and active = 1 order by id_usuario, desde_fh, id",
                                                             "@r", p_int_idReporte, "@ot", l_int_ot)
                    For Each l_int_tecnico As Integer In l_dtt.AsEnumerable().Select(Function(r) f_int_valor(r("id_usuario"))).Distinct().ToList()
                        Dim l_drwV As DataRow() = l_dtt.Select("id_usuario = " & l_int_tecnico)
                        Dim l_dbl_total As Double = l_drwV.Sum(Function(r) CDbl(r("duracion")))
                        Dim l_dat_desde As Date = l_dat_inicioOT
                        For Each l_drw As DataRow In l_drwV
                            Dim l_dbl_duracion As Double = If(l_dbl_total > 0, CDbl(l_drw("duracion")) * p_dbl_duracionOT / l_dbl_total, p_dbl_duracionOT / l_drwV.Length)
                            f_int_ejecutar("update ort_programacion set desde_fh = @d, duracion = @h, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                           "@d", l_dat_desde, "@h", l_dbl_duracion, "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw("id")))
                            l_dat_desde = l_dat_desde.AddHours(l_dbl_duracion)
                        Next
                    Next
                    Dim l_str_error As String = f_str_sincronizarActividadesOT(l_int_ot, p_int_usuario, p_str_eid, p_str_uid)
                    If l_str_error <> "" Then Return l_str_error
                    l_int_k += 1
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Guarda los tiempos de las actividades (tabla id, cantidad = horas): cada programación toma su duración y las del mismo
        ''' técnico en el reporte y la OT quedan una tras otra desde su primera hora. Lleva las horas a la OT. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarTiempos(ByVal p_obj_programacion As capadatos.samm_datos.ort_programacion, ByVal p_dtt_tiempos As DataTable, ByVal p_dat_fecha As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_7 As Boolean) As String
            If p_obj_programacion Is Nothing OrElse p_obj_programacion.a_int_id <= 0 Then Return "Programación no válida"
            Try
                For Each l_drw As DataRow In p_dtt_tiempos.Rows
                    Dim l_dbl_horas As Double = If(IsNumeric(l_drw("cantidad")), CDbl(l_drw("cantidad")), 0)
                    If l_dbl_horas < 0 Then Return "seleccioneDuracion"
                    f_int_ejecutar("update ort_programacion set duracion = @h, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id and id_reporteTecnico = @r",
                                   "@h", l_dbl_horas, "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw("id")), "@r", p_obj_programacion.a_int_id_reporteTecnico)
                Next
                s_encadenarProgramaciones(p_obj_programacion.a_int_id_reporteTecnico, p_obj_programacion.a_int_id_documento_ot, p_int_usuario)
                Return f_str_sincronizarActividadesOT(p_obj_programacion.a_int_id_documento_ot, p_int_usuario, p_str_eid, p_str_uid)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>El reporte se puede eliminar: su gasto (ort_reporteTecnico.id_gasto) no tiene líneas legalizadas.</summary>
        Public Function f_bol_eliminarReporteGasto(ByVal p_int_idReporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            Dim l_int_gasto As Integer = f_int_valor(f_obj_escalar("select id_gasto from ort_reporteTecnico where id = @r", "@r", p_int_idReporte))
            If l_int_gasto <= 0 Then Return True
            Return f_int_valor(f_obj_escalar("select count(*) from gas_detalleGasto where id_gasto = @g and active = 1 and coalesce(legalizado, 0) <> 0", "@g", l_int_gasto)) = 0
        End Function
        ''' <summary>Pasa el documento al estado de su tipo con el código dado (p. ej. CUR). Devuelve "" o el error.</summary>
        Public Shared Function f_str_cambiarEstado(ByVal p_int_idDocumento As Integer, ByVal p_str_codigo As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_obj_documento As New capadatos.samm_datos.doc_documento(p_int_idDocumento, p_int_usuario)
            If l_obj_documento.a_int_id <= 0 Then Return ""
            Dim l_int_estado As Integer = Documento.f_int_estadoDocumento(p_str_codigo, l_obj_documento.a_int_id_tipodocumento, "")
            If l_int_estado <= 0 Then Return ""
            Return New Documento().f_str_cambiarEstadoDocumento(l_obj_documento, l_int_estado, p_str_eid, p_str_uid, p_int_usuario)
        End Function
        ''' <summary>Elimina (inactiva) el reporte técnico, sus órdenes relacionadas y sus programaciones. Devuelve "" o el error.</summary>
        Public Shared Function f_str_eliminarReporteTecnico(ByVal p_int_idReporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            Try
                For Each l_str_tabla As String In {"ort_reporteTecnico_ot", "ort_programacion"}
                    f_int_ejecutar("update " & l_str_tabla & " set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_reporteTecnico = @r and active = 1",
                                   "@ahora", Now, "@u", p_int_usuario, "@r", p_int_idReporte)
                Next
                f_int_ejecutar("update ort_reporteTecnico set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @r", "@ahora", Now, "@u", p_int_usuario, "@r", p_int_idReporte)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Órdenes de trabajo del reporte técnico (ort_reporteTecnico_ot), ids separados por coma.</summary>
        Public Shared Function f_str_OTsPorReporte(ByVal p_int_idReporte As Integer, Optional ByVal p_str_eid As String = "") As String
            Return Miscelanea.f_str_campoToComas(f_dtt_consultar("select distinct `id_documento.ot` as id from ort_reporteTecnico_ot where id_reporteTecnico = @r and active = 1", "@r", p_int_idReporte), "id", ",")
        End Function
        ''' <summary>Siguiente número de reporte técnico: el mayor número numérico registrado más uno.</summary>
        Public Shared Function f_int_consecutivoReporte(ByVal p_str_eid As String) As Integer
            Dim l_int_maximo As Integer = 0
            For Each l_drw As DataRow In f_dtt_consultar("select numero, reporteTecnico_codigo from ort_reporteTecnico").Rows
                For Each l_obj As Object In {l_drw(0), l_drw(1)}
                    Dim l_int As Integer
                    If Integer.TryParse(f_str_valor(l_obj), l_int) AndAlso l_int > l_int_maximo Then l_int_maximo = l_int
                Next
            Next
            Return l_int_maximo + 1
        End Function
        ''' <summary>
        ''' Liga el detalle del gasto del reporte a las órdenes del reporte y lo lleva a ellas (Gasto.f_str_ajustarGastosOtsReporte).
        ''' Sin gasto no hace nada. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_asignarOtDetallegastoenReporte(ByVal p_int_idReporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_int_gasto As Integer = f_int_valor(f_obj_escalar("select id_gasto from ort_reporteTecnico where id = @r", "@r", p_int_idReporte))
            If l_int_gasto <= 0 Then Return ""
            Dim l_intV_ots As Integer() = Miscelanea.f_intV_crearLista(f_str_OTsPorReporte(p_int_idReporte, p_str_eid))
            For Each l_drw As DataRow In f_dtt_consultar("select id from gas_detalleGasto where id_gasto = @g and active = 1", "@g", l_int_gasto).Rows
                Dim l_int_detalle As Integer = f_int_valor(l_drw("id"))
                Dim l_str_error As String = New capadatos.samm_datos.gas_documento_ot_detalleGasto(p_int_usuario).f_str_actualizarXdetalleGasto(l_intV_ots, l_int_detalle, p_str_eid, p_str_uid)
                If l_str_error = "" Then l_str_error = New Gasto().f_str_ajustarGastosOtsReporte(p_int_idReporte, l_int_detalle, l_int_gasto, p_int_usuario, p_str_eid, p_str_uid)
                If l_str_error <> "" Then Return l_str_error
            Next
            Return ""
        End Function
        ''' <summary>
        ''' Valida la fecha y la duración de un reporte: devuelve la llave de res_etiquetas_ort del problema (seleccioneFecha,
        ''' seleccioneDuracion, fechasIguales, seleccioneFechaMenor si termina en el futuro) o "" si es válida.
        ''' </summary>
        Public Shared Function f_str_validarFecha(ByVal p_dat_inicio As Date, ByVal p_dbl_horas As Double) As String
            If p_dat_inicio = Date.MinValue OrElse p_dat_inicio.Year <= 1900 Then Return "seleccioneFecha"
            If p_dbl_horas < 0 Then Return "seleccioneDuracion"
            If p_dbl_horas = 0 Then Return "fechasIguales"
            If p_dat_inicio.AddHours(p_dbl_horas) > Now Then Return "seleccioneFechaMenor"
            Return ""
        End Function
        ''' <summary>
        ''' Guarda las fallas que envía la aplicación móvil (tabla reportefallas: idmob, el reporte técnico en idreportetecnico o
        ''' idreporte, la falla en idfalla y, si vienen, la OT en idot o iddocumentoot y la fecha en fecha): cada falla queda en el
        ''' reporte (ort_reporteTecnico_falla) y como evento del equipo con su traza en el reporte (s_registrarFallaEquipo), como
        ''' las guarda la pantalla (f_str_guardarFallas); una falla que el reporte ya tiene no se repite. Devuelve, como las demás
        ''' subidas, la tabla reportefallas con idmob, idsamm (id en ort_reporteTecnico_falla) y mensaje ("" o el error).
        ''' </summary>
        Public Shared Function f_dts_guardarFallas(ByVal p_dtt_fallas As DataTable, ByVal p_int_usuario As Integer) As DataSet
            Dim l_dts As New DataSet("respuesta")
            Dim l_dtt As DataTable = l_dts.Tables.Add("reportefallas")
            l_dtt.Columns.Add("idmob") : l_dtt.Columns.Add("idsamm") : l_dtt.Columns.Add("mensaje")
            If p_dtt_fallas Is Nothing Then Return l_dts
            For Each l_drw As DataRow In p_dtt_fallas.Rows
                Dim l_int_reporte As Integer = f_int_valor(f_obj_primeraColumna(l_drw, "idreportetecnico", "idreporte", "id_reportetecnico"))
                Dim l_int_falla As Integer = f_int_valor(f_obj_primeraColumna(l_drw, "idfalla", "id_falla"))
                Dim l_int_idsamm As Integer = 0
                Dim l_str_mensaje As String = ""
                Try
                    Dim l_dtt_reporte As DataTable = f_dtt_consultar("select r.eid, (select min(p.`id_documento.ot`) from ort_programacion p where p.id_reporteTecnico = r.id and p.active = 1) as ot," &
                                                                     " (select min(p.desde_fh) from ort_programacion p where p.id_reporteTecnico = r.id and p.active = 1) as desde from ort_reporteTecnico r where r.id = @r", "@r", l_int_reporte)
                    If l_dtt_reporte.Rows.Count = 0 Then
                        l_str_mensaje = "Reporte técnico no válido"
                    ElseIf f_int_valor(f_obj_escalar("select count(*) from equ_falla where id = @f", "@f", l_int_falla)) = 0 Then
                        l_str_mensaje = "Falla no válida"
                    Else
                        Dim l_str_eid As String = f_str_valor(l_dtt_reporte.Rows(0)("eid"))
                        l_int_idsamm = f_int_valor(f_obj_escalar("select id from ort_reporteTecnico_falla where id_reportetecnico = @r and id_falla = @f and active = 1 order by id", "@r", l_int_reporte, "@f", l_int_falla))
                        If l_int_idsamm = 0 Then
                            f_int_ejecutar("insert into ort_reporteTecnico_falla (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_falla, id_reportetecnico) values (@eid, '', 1, @ahora, @ahora, @u, @u, @f, @r)",
                                           "@eid", l_str_eid, "@ahora", Now, "@u", p_int_usuario, "@f", l_int_falla, "@r", l_int_reporte)
                            l_int_idsamm = f_int_valor(f_obj_escalar("select max(id) from ort_reporteTecnico_falla where id_reportetecnico = @r and id_falla = @f and active = 1", "@r", l_int_reporte, "@f", l_int_falla))
                            Dim l_int_ot As Integer = f_int_valor(f_obj_primeraColumna(l_drw, "idot", "iddocumentoot"))
                            If l_int_ot <= 0 Then l_int_ot = f_int_valor(l_dtt_reporte.Rows(0)("ot"))
                            Dim l_obj_fecha As Object = f_obj_primeraColumna(l_drw, "fecha", "fechaff")
                            Dim l_dat_fecha As Date = If(IsDate(l_obj_fecha), CDate(l_obj_fecha), If(IsDBNull(l_dtt_reporte.Rows(0)("desde")), Now, CDate(l_dtt_reporte.Rows(0)("desde"))))
                            s_registrarFallaEquipo(l_str_eid, p_int_usuario, f_int_valor(f_obj_escalar("select id_equipo from `doc_documento.ot` where id = @ot", "@ot", l_int_ot)), l_int_ot, l_int_reporte, l_int_falla, l_dat_fecha)
                        End If
                    End If
                Catch ex As Exception
                    l_str_mensaje = ex.Message
                End Try
                l_dtt.Rows.Add(f_str_valor(f_obj_primeraColumna(l_drw, "idmob", "id")), If(l_int_idsamm > 0, l_int_idsamm.ToString(), ""), l_str_mensaje)
            Next
            Return l_dts
        End Function
        ' La falla queda como evento del equipo (dis_evento con la falla) y la traza del equipo en el reporte apunta a él.
        Private Shared Sub s_registrarFallaEquipo(ByVal p_str_eid As String, ByVal p_int_usuario As Integer, ByVal p_int_equipo As Integer, ByVal p_int_ot As Integer, ByVal p_int_reporte As Integer, ByVal p_int_falla As Integer, ByVal p_dat_fecha As Date)
            Dim l_int_evento As Integer = f_int_valor(f_obj_escalar("insert into dis_evento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, id_falla, id_usuario, fechaHoraInicio_ff, evento)" &
                                                                    " values (@eid, '', 1, @ahora, @ahora, @u, @u, @e, @f, @u, @fecha, (select falla from equ_falla where id = @f)); select last_insert_id()",
                                                                    "@eid", p_str_eid, "@ahora", Now, "@u", p_int_usuario, "@e", p_int_equipo, "@f", p_int_falla, "@fecha", p_dat_fecha))
            ' La traza es del tipo evento y lleva el estado y el horómetro que el equipo tiene.
            f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, id_documento, id_reporteTecnico, id_evento, fecha_ff, id_tipoTrazabilidad, id_estadoEquipo, horometro)" &
                           " select @eid, '', 1, @ahora, @ahora, @u, @u, @e, @ot, @r, @ev, @fecha, @tipo, coalesce(max(id_estadoEquipo), 0), coalesce(max(horometroActual), 0) from equ_equipo where id = @e",
                           "@eid", p_str_eid, "@ahora", Now, "@u", p_int_usuario, "@e", p_int_equipo, "@ot", p_int_ot, "@r", p_int_reporte, "@ev", l_int_evento, "@fecha", p_dat_fecha, "@tipo", CInt(enu_tipoTraza.evento))
        End Sub
        ' Valor de la primera de las columnas que trae la fila; Nothing si no trae ninguna.
        Private Shared Function f_obj_primeraColumna(ByVal p_drw As DataRow, ByVal ParamArray p_strV_columnas() As String) As Object
            For Each l_str As String In p_strV_columnas
                If p_drw.Table.Columns.Contains(l_str) Then Return p_drw(l_str)
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Agrega las actividades (ids separados por coma) a la OT de la programación para cada técnico del reporte en ella, al
        ''' final de sus programaciones, con el tiempo dado si p_bol_agregarTiempo (si no, 0 horas). Lleva las horas a la OT.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_agregarActividades(ByVal p_obj_programacion As capadatos.samm_datos.ort_programacion, ByVal p_obj_actividades As Object, ByVal p_bol_agregarTiempo As Boolean, ByVal p_dbl_tiempo As Double, ByVal p_dat_fin As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_programacion Is Nothing OrElse p_obj_programacion.a_int_id <= 0 Then Return "Programación no válida"
            Dim l_lst As List(Of Integer) = f_lst_actividades(f_str_valor(p_obj_actividades))
            If l_lst.Count = 0 Then Return ""
            Try
                Dim l_int_r As Integer = p_obj_programacion.a_int_id_reporteTecnico, l_int_ot As Integer = p_obj_programacion.a_int_id_documento_ot
                For Each l_drw As DataRow In f_dtt_consultar("select id_usuario, max(date_add(desde_fh, interval round(coalesce(duracion, 0) * 60) minute)) as fin from ort_programacion" &
                                                             " where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot and active = 1 group by id_usuario", "@r", l_int_r, "@ot", l_int_ot).Rows
                    Dim l_dat_desde As Date = If(IsDBNull(l_drw("fin")), p_obj_programacion.a_dat_desde_fh, CDate(l_drw("fin")))
                    For Each l_int_actividad As Integer In l_lst
                        Dim l_dbl_horas As Double = If(p_bol_agregarTiempo, p_dbl_tiempo, 0)
                        s_insertarProgramacion(l_int_r, l_int_ot, f_int_valor(l_drw("id_usuario")), l_int_actividad, l_dat_desde, l_dbl_horas, "", p_int_usuario, p_str_eid, p_str_uid)
                        l_dat_desde = l_dat_desde.AddHours(l_dbl_horas)
                    Next
                Next
                ' La programación sin actividad de los técnicos ya no hace falta si quedó sin horas.
                f_int_ejecutar("update ort_programacion set active = 0 where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot and active = 1 and coalesce(`id_catalogo.actividad`, 0) = 0 and coalesce(duracion, 0) = 0", "@r", l_int_r, "@ot", l_int_ot)
                Return f_str_sincronizarActividadesOT(l_int_ot, p_int_usuario, p_str_eid, p_str_uid)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Agrega los técnicos (ids separados por coma) al reporte con las mismas programaciones que su primer técnico. Si un
        ''' técnico ya tiene otra programación que se cruza con esas horas devuelve el id de esa programación (texto numérico).
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_agregarTecnico(ByVal p_str_tecnicos As String, ByVal p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_reporte Is Nothing OrElse p_obj_reporte.a_int_id <= 0 Then Return "Reporte no válido"
            Dim l_int_primero As Integer = f_int_valor(f_obj_escalar("select id_usuario from ort_programacion where id_reporteTecnico = @r and active = 1 order by desde_fh, id", "@r", p_obj_reporte.a_int_id))
            Dim l_dtt_modelo As DataTable = f_dtt_consultar("select `id_documento.ot` as ot, `id_catalogo.actividad` as actividad, desde_fh, coalesce(duracion, 0) as duracion, comentario from ort_programacion" &
                                                            " where id_reporteTecnico = @r and id_usuario = @t and active = 1 order by desde_fh, id", "@r", p_obj_reporte.a_int_id, "@t", l_int_primero)
            Try
                For Each l_int_tecnico As Integer In Miscelanea.f_intV_crearLista(p_str_tecnicos)
                    If f_int_valor(f_obj_escalar("select count(*) from ort_programacion where id_reporteTecnico = @r and id_usuario = @t and active = 1", "@r", p_obj_reporte.a_int_id, "@t", l_int_tecnico)) > 0 Then Continue For
                    For Each l_drw As DataRow In l_dtt_modelo.Rows
                        Dim l_int_cruce As Integer = f_int_cruceProgramacion(l_int_tecnico, CDate(l_drw("desde_fh")), CDbl(l_drw("duracion")), p_obj_reporte.a_int_id)
                        If l_int_cruce > 0 Then Return l_int_cruce.ToString()
                    Next
                    For Each l_drw As DataRow In l_dtt_modelo.Rows
                        s_insertarProgramacion(p_obj_reporte.a_int_id, f_int_valor(l_drw("ot")), l_int_tecnico, f_int_valor(l_drw("actividad")), CDate(l_drw("desde_fh")), CDbl(l_drw("duracion")), f_str_valor(l_drw("comentario")), p_int_usuario, p_str_eid, p_str_uid)
                    Next
                Next
                For Each l_int_ot As Integer In l_dtt_modelo.AsEnumerable().Select(Function(r) f_int_valor(r("ot"))).Distinct().ToList()
                    Dim l_str_error As String = f_str_sincronizarActividadesOT(l_int_ot, p_int_usuario, p_str_eid, p_str_uid)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Cambia de OT las programaciones de la OT de la programación dada en su reporte: pasan a la OT nueva, el reporte queda
        ''' ligado a ella en lugar de la anterior y las horas se llevan a ambas OT. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_editarOTenReporte(ByVal p_int_idProgramacion As Integer, ByVal p_int_otNueva As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_obj_prog As New capadatos.samm_datos.ort_programacion(p_int_idProgramacion, p_int_usuario)
            If l_obj_prog.a_int_id <= 0 OrElse p_int_otNueva <= 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "otSinSeleccionar")
            Dim l_int_r As Integer = l_obj_prog.a_int_id_reporteTecnico, l_int_otAnterior As Integer = l_obj_prog.a_int_id_documento_ot
            If l_int_otAnterior = p_int_otNueva Then Return ""
            Try
                Dim l_intV_actividades As Integer() = f_dtt_consultar("select distinct coalesce(`id_catalogo.actividad`, 0) as a from ort_programacion where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot",
                                                                      "@r", l_int_r, "@ot", l_int_otAnterior).AsEnumerable().Select(Function(r) f_int_valor(r("a"))).ToArray()
                If l_int_r > 0 Then
                    f_int_ejecutar("update ort_programacion set `id_documento.ot` = @n, fechaModificacion = @ahora, id_usuario_modifico = @u where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @a and active = 1",
                                   "@n", p_int_otNueva, "@ahora", Now, "@u", p_int_usuario, "@r", l_int_r, "@a", l_int_otAnterior)
                    f_int_ejecutar("update ort_reporteTecnico_ot set `id_documento.ot` = @n, fechaModificacion = @ahora, id_usuario_modifico = @u where id_reporteTecnico = @r and `id_documento.ot` = @a and active = 1",
                                   "@n", p_int_otNueva, "@ahora", Now, "@u", p_int_usuario, "@r", l_int_r, "@a", l_int_otAnterior)
                    If f_int_valor(f_obj_escalar("select count(*) from ort_reporteTecnico_ot where id_reporteTecnico = @r and `id_documento.ot` = @n and active = 1", "@r", l_int_r, "@n", p_int_otNueva)) = 0 Then
                        f_int_ejecutar("insert into ort_reporteTecnico_ot (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_reporteTecnico, `id_documento.ot`) values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @r, @n)",
                                       "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@r", l_int_r, "@n", p_int_otNueva)
                    End If
                Else
                    l_obj_prog.a_int_id_documento_ot = p_int_otNueva
                    Dim l_str_error As String = l_obj_prog.f_strActualizar(Nothing)
                    If l_str_error <> "" Then Return l_str_error
                End If
                Dim l_str As String = f_str_sincronizarActividadesOT(l_int_otAnterior, p_int_usuario, p_str_eid, p_str_uid, l_intV_actividades)
                If l_str <> "" Then Return l_str
                Return f_str_sincronizarActividadesOT(p_int_otNueva, p_int_usuario, p_str_eid, p_str_uid)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Edita el tiempo del reporte: la duración total dada se reparte por igual entre sus órdenes desde la fecha dada
        ''' (f_str_actualizaReporte). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_editarReporte(ByVal p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico, ByVal p_dbl_duracion As Double, ByVal p_dat_inicio As Date, ByVal p_bol_otrosTecnicos As Boolean, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer, ByVal p_bol_8 As Boolean) As String
            If p_obj_reporte Is Nothing OrElse p_obj_reporte.a_int_id <= 0 Then Return "Reporte no válido"
            Dim l_str_validacion As String = f_str_validarFecha(p_dat_inicio, p_dbl_duracion)
            If l_str_validacion <> "" Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_etiquetas_ort", l_str_validacion)
            Dim l_int_ots As Integer = Math.Max(f_int_valor(f_obj_escalar("select count(distinct coalesce(`id_documento.ot`, 0)) from ort_programacion where id_reporteTecnico = @r and active = 1", "@r", p_obj_reporte.a_int_id)), 1)
            Return f_str_actualizaReporte(p_obj_reporte.a_int_id, p_dbl_duracion / l_int_ots, "", p_int_usuario, p_dat_inicio.AddHours(p_dbl_duracion), p_dat_inicio, p_str_eid, p_str_uid, False)
        End Function
        ''' <summary>
        ''' Quita la OT del reporte: inactiva su enlace y sus programaciones en el reporte y lleva las horas a la OT; con
        ''' p_bol_ultima (era la única OT) el reporte queda sin OT pero no se elimina. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_EliminarOTenREporte(ByVal p_int_idReporte As Integer, ByVal p_int_idOT As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_obj_ultima As Object) As String
            Try
                f_int_ejecutar("update ort_programacion set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot and active = 1",
                               "@ahora", Now, "@u", p_int_usuario, "@r", p_int_idReporte, "@ot", p_int_idOT)
                f_int_ejecutar("update ort_reporteTecnico_ot set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_reporteTecnico = @r and `id_documento.ot` = @ot and active = 1",
                               "@ahora", Now, "@u", p_int_usuario, "@r", p_int_idReporte, "@ot", p_int_idOT)
                If f_bol_valor(p_obj_ultima) Then f_int_ejecutar("update ort_reporteTecnico set `id_documento.ot` = 0 where id = @r and `id_documento.ot` = @ot", "@r", p_int_idReporte, "@ot", p_int_idOT)
                Return f_str_sincronizarActividadesOT(p_int_idOT, p_int_usuario, p_str_eid, p_str_uid)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Guarda las fallas marcadas del reporte de la programación: cada falla nueva queda como evento del equipo con su traza
        ''' de la OT en el reporte (s_registrarFallaEquipo) y en ort_reporteTecnico_falla; las trazas de la tabla dada (id,
        ''' id_evento) cuya falla ya no está marcada se inactivan con su evento. Devuelve "" o el error.

        ''' </summary>
        Public Shared Function f_str_guardarFallas(ByVal p_intV_fallas As Integer(), ByVal p_obj_programacion As capadatos.samm_datos.ort_programacion, ByVal p_dtt_existentes As DataTable) As String
            If p_obj_programacion Is Nothing OrElse p_obj_programacion.a_int_id <= 0 Then Return ""
            Dim l_lst_fallas As New HashSet(Of Integer)(If(p_intV_fallas, New Integer() {}))
            Dim l_int_r As Integer = p_obj_programacion.a_int_id_reporteTecnico, l_int_ot As Integer = p_obj_programacion.a_int_id_documento_ot
            Dim l_int_usuario As Integer = p_obj_programacion.a_int_id_usuario
            Dim l_str_eid As String = p_obj_programacion.f_str_getEid()
            Try
                Dim l_int_equipo As Integer = f_int_valor(f_obj_escalar("select id_equipo from `doc_documento.ot` where id = @ot", "@ot", l_int_ot))
                ' Las trazas del reporte apuntan a su evento (dis_evento), que lleva la falla.
                Dim l_lst_existentes As New HashSet(Of Integer)
                If p_dtt_existentes IsNot Nothing Then
                    For Each l_drw As DataRow In p_dtt_existentes.Rows
                        Dim l_int_falla As Integer = f_int_valor(f_obj_escalar("select id_falla from dis_evento where id = @ev", "@ev", f_int_valor(l_drw("id_evento"))))
                        If l_lst_fallas.Contains(l_int_falla) Then
                            l_lst_existentes.Add(l_int_falla)
                        Else
                            f_int_ejecutar("update equ_trazabilidad set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@ahora", Now, "@u", l_int_usuario, "@id", f_int_valor(l_drw("id")))
                            f_int_ejecutar("update dis_evento set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @ev", "@ahora", Now, "@u", l_int_usuario, "@ev", f_int_valor(l_drw("id_evento")))
                        End If
                    Next
                End If
                For Each l_int_falla As Integer In l_lst_fallas
                    If Not l_lst_existentes.Contains(l_int_falla) Then s_registrarFallaEquipo(l_str_eid, l_int_usuario, l_int_equipo, l_int_ot, l_int_r, l_int_falla, p_obj_programacion.a_dat_desde_fh)
                Next

                f_int_ejecutar("update ort_reporteTecnico_falla set active = 0 where id_reportetecnico = @r and active = 1", "@r", l_int_r)
                For Each l_int_falla As Integer In l_lst_fallas
                    f_int_ejecutar("insert into ort_reporteTecnico_falla (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_falla, id_reportetecnico) values (@eid, '', 1, @ahora, @ahora, @u, @u, @f, @r)",
                                   "@eid", l_str_eid, "@ahora", Now, "@u", l_int_usuario, "@f", l_int_falla, "@r", l_int_r)
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Quita la actividad de la fila seleccionada de la tabla de tiempos (columna id_catalogoActividad) de la OT de la
        ''' programación en el reporte, para todos sus técnicos; no deja la OT sin programaciones. Lleva las horas a la OT.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_quitarActividad(ByVal p_obj_programacion As capadatos.samm_datos.ort_programacion, ByVal p_dtt_tiempos As DataTable, ByVal p_int_fila As Integer, ByVal p_dat_fin As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_programacion Is Nothing OrElse p_dtt_tiempos Is Nothing OrElse p_int_fila < 0 OrElse p_int_fila >= p_dtt_tiempos.Rows.Count Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "seleccionarItem")
            Dim l_int_actividad As Integer = f_int_valor(p_dtt_tiempos.Rows(p_int_fila)("id_catalogoActividad"))
            Dim l_int_r As Integer = p_obj_programacion.a_int_id_reporteTecnico, l_int_ot As Integer = p_obj_programacion.a_int_id_documento_ot
            Try
                Dim l_int_otras As Integer = f_int_valor(f_obj_escalar("select count(*) from ort_programacion where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot and active = 1 and coalesce(`id_catalogo.actividad`, 0) <> @a",
                                                                       "@r", l_int_r, "@ot", l_int_ot, "@a", l_int_actividad))
                If l_int_otras = 0 Then Return "El reporte debe conservar al menos una actividad en la orden"
                f_int_ejecutar("update ort_programacion set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot and active = 1 and coalesce(`id_catalogo.actividad`, 0) = @a",
                               "@ahora", Now, "@u", p_int_usuario, "@r", l_int_r, "@ot", l_int_ot, "@a", l_int_actividad)
                s_encadenarProgramaciones(l_int_r, l_int_ot, p_int_usuario)
                Return f_str_sincronizarActividadesOT(l_int_ot, p_int_usuario, p_str_eid, p_str_uid)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Quita el técnico (su id) del reporte: borra sus programaciones del reporte (la pestaña de técnicos y la información del
        ''' reporte listan todas las del reporte, activas o no); el reporte no puede quedar sin técnicos. Lleva las horas a las OT.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_quitarTecnico(ByVal p_obj_tecnico As Object, ByVal p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_reporte Is Nothing OrElse p_obj_reporte.a_int_id <= 0 Then Return "Reporte no válido"
            Dim l_int_tecnico As Integer = f_int_valor(p_obj_tecnico)
            If f_int_valor(f_obj_escalar("select count(distinct id_usuario) from ort_programacion where id_reporteTecnico = @r and active = 1 and id_usuario <> @t", "@r", p_obj_reporte.a_int_id, "@t", l_int_tecnico)) = 0 Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "noTecnicosReporte")
            End If
            Try
                Dim l_dtt_ots As DataTable = f_dtt_consultar("select distinct coalesce(`id_documento.ot`, 0) as ot from ort_programacion where id_reporteTecnico = @r and id_usuario = @t and active = 1", "@r", p_obj_reporte.a_int_id, "@t", l_int_tecnico)
                f_int_ejecutar("delete from ort_programacion where id_reporteTecnico = @r and id_usuario = @t", "@r", p_obj_reporte.a_int_id, "@t", l_int_tecnico)
                For Each l_drw As DataRow In l_dtt_ots.Rows
                    Dim l_str_error As String = f_str_sincronizarActividadesOT(f_int_valor(l_drw("ot")), p_int_usuario, p_str_eid, p_str_uid)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Actividades de una lista "id@cantidad|id@cantidad" o "id,id": los ids de catálogo, sin repetir.
        Private Shared Function f_lst_actividades(ByVal p_str_actividades As String) As List(Of Integer)
            Dim l_lst As New List(Of Integer)
            For Each l_str As String In If(p_str_actividades, "").Split({"|"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim l_str_id As String = l_str.Split("@"c)(0).Trim()
                If IsNumeric(l_str_id) AndAlso CInt(l_str_id) > 0 AndAlso Not l_lst.Contains(CInt(l_str_id)) Then l_lst.Add(CInt(l_str_id))
            Next
            Return l_lst
        End Function
        Private Shared Sub s_insertarProgramacion(ByVal p_int_reporte As Integer, ByVal p_int_ot As Integer, ByVal p_int_tecnico As Integer, ByVal p_int_actividad As Integer, ByVal p_dat_desde As Date, ByVal p_dbl_horas As Double, ByVal p_str_comentario As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
            f_int_ejecutar("insert into ort_programacion (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_reporteTecnico, `id_documento.ot`, id_usuario, `id_catalogo.actividad`, desde_fh, duracion, comentario, id_tipoProgramacion)" &
                           " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @r, @ot, @t, @a, @d, @h, @c, @tipo)",
                           "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@r", p_int_reporte, "@ot", p_int_ot, "@t", p_int_tecnico, "@a", p_int_actividad, "@d", p_dat_desde, "@h", p_dbl_horas, "@c", If(p_str_comentario, ""), "@tipo", CInt(enu_tipoProgramacion.Reporte))
        End Sub
        ' Las programaciones de cada técnico en el reporte y la OT quedan una tras otra desde la primera.
        Private Shared Sub s_encadenarProgramaciones(ByVal p_int_reporte As Integer, ByVal p_int_ot As Integer, ByVal p_int_usuario As Integer)
            Dim l_dtt As DataTable = f_dtt_consultar("select id, id_usuario, desde_fh, coalesce(duracion, 0) as duracion from ort_programacion where id_reporteTecnico = @r and coalesce(`id_documento.ot`, 0) = @ot and active = 1 order by id_usuario, desde_fh, id",
                                                     "@r", p_int_reporte, "@ot", p_int_ot)
            Dim l_int_tecnico As Integer = -1
            Dim l_dat_desde As Date
            For Each l_drw As DataRow In l_dtt.Rows
                If f_int_valor(l_drw("id_usuario")) <> l_int_tecnico Then
                    l_int_tecnico = f_int_valor(l_drw("id_usuario"))
                    l_dat_desde = CDate(l_drw("desde_fh"))
                End If
                f_int_ejecutar("update ort_programacion set desde_fh = @d where id = @id", "@d", l_dat_desde, "@id", f_int_valor(l_drw("id")))
                l_dat_desde = l_dat_desde.AddHours(CDbl(l_drw("duracion")))
            Next
        End Sub
        ' Programación activa del técnico fuera del reporte que se cruza con [desde, desde + horas); 0 si no hay.
        Private Shared Function f_int_cruceProgramacion(ByVal p_int_tecnico As Integer, ByVal p_dat_desde As Date, ByVal p_dbl_horas As Double, ByVal p_int_reporte As Integer) As Integer
            Return f_int_valor(f_obj_escalar("select id from ort_programacion where id_usuario = @t and active = 1 and coalesce(id_motivoCancelacion, 0) = 0 and coalesce(id_reporteTecnico, 0) <> @r" &
                                             " and desde_fh < @hasta and date_add(desde_fh, interval round(coalesce(duracion, 0) * 60) minute) > @desde order by desde_fh",
                                             "@t", p_int_tecnico, "@r", p_int_reporte, "@desde", p_dat_desde, "@hasta", p_dat_desde.AddHours(p_dbl_horas)))
        End Function
        ' Horas reportadas de cada actividad de la OT (suma de la duración de sus programaciones activas de reportes): quedan
        ' como cantidad ejecutada de su ítem en la OT (se crea el ítem si la OT no lo tiene). Totaliza la OT.
        Private Shared Function f_str_sincronizarActividadesOT(ByVal p_int_ot As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, Optional ByVal p_intV_otras As Integer() = Nothing) As String
            If p_int_ot <= 0 Then Return ""
            Dim l_str_otras As String = String.Join(",", If(p_intV_otras, New Integer() {}).Concat({0}))
            Dim l_dtt As DataTable = f_dtt_consultar("select a.id as actividad, coalesce((select sum(coalesce(p.duracion, 0)) from ort_programacion p where p.`id_documento.ot` = @ot and p.`id_catalogo.actividad` = a.id and p.active = 1 and coalesce(p.id_reporteTecnico, 0) > 0), 0) as horas" &
                                                     " from cat_catalogo a where a.id in (select `id_catalogo.actividad` from ort_programacion where `id_documento.ot` = @ot and coalesce(id_reporteTecnico, 0) > 0)" &
                                                     " or a.id in (select i.id_catalogo from doc_itemDocumento i inner join cat_catalogo c on c.id = i.id_catalogo where i.id_documento = @ot and i.active = 1 and c.id_tipoCatalogo = @tipo and exists (select 1 from ort_programacion x where x.`id_documento.ot` = @ot and x.`id_catalogo.actividad` = i.id_catalogo))" &
                                                     " or a.id in (" & l_str_otras & ")",
                                                     "@ot", p_int_ot, "@tipo", CInt(enu_tipoCatalogo.actividad))
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_int_actividad As Integer = f_int_valor(l_drw("actividad"))
                Dim l_int_item As Integer = f_int_valor(f_obj_escalar("select id from doc_itemDocumento where id_documento = @ot and id_catalogo = @a and active = 1 order by id", "@ot", p_int_ot, "@a", l_int_actividad))
                Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(l_int_item, p_int_usuario)
                If l_int_item <= 0 Then
                    If CDbl(l_drw("horas")) = 0 Then Continue For
                    l_obj_item.a_int_id_documento = p_int_ot
                    l_obj_item.a_int_id_catalogo = l_int_actividad
                    l_obj_item.a_str_itemDocumento = f_str_valor(f_obj_escalar("select catalogo from cat_catalogo where id = @a", "@a", l_int_actividad))
                    l_obj_item.a_dbl_valorUnitarioPlaneado = f_dbl_valorReporte(f_obj_escalar("select precioVenta from cat_catalogo where id = @a", "@a", l_int_actividad))
                End If
                l_obj_item.a_dbl_cantidadEjecutado = CDbl(l_drw("horas"))
                l_obj_item.a_dbl_valorUnitarioEjecutado = l_obj_item.a_dbl_valorUnitarioPlaneado
                Dim l_str_error As String = Documento.f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
                If l_str_error <> "" Then Return l_str_error
            Next
            Return Documento.f_str_totalizarDocumento(p_int_ot, True, p_str_eid, p_int_usuario)
        End Function
        Private Shared Function f_dbl_valorReporte(ByVal p_obj As Object) As Double
            If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
            Return CDbl(p_obj)
        End Function
        ''' <summary>Como f_str_cambiarEstado, sin devolver el resultado.</summary>
        Public Shared Sub s_cambiarEstado(ByVal p_int_idDocumento As Integer, ByVal p_str_codigo As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
            f_str_cambiarEstado(p_int_idDocumento, p_str_codigo, p_int_usuario, p_str_eid, p_str_uid)
        End Sub
    End Class
