    Public Class Equipo
        ''' <summary>
        ''' El modelo (cat_catalogo.equipo) lleva horómetro. Por defecto el id es el del modelo; con p_bol_esModelo = False
        ''' es el de un equipo y se toma su modelo.
        ''' </summary>
        Public Shared Function f_bol_manejaHorometro(ByVal p_int_id As Integer, Optional ByVal p_bol_esModelo As Boolean = True) As Boolean
            Dim l_int_modelo As Integer = p_int_id
            If Not p_bol_esModelo Then l_int_modelo = f_int_valor(f_obj_escalar("select `id_catalogo.equipo` from equ_equipo where id = @id", "@id", p_int_id))
            If l_int_modelo <= 0 Then Return False
            Return f_bol_valor(f_obj_escalar("select manejaHorometro from `cat_catalogo.equipo` where id = @id", "@id", l_int_modelo))
        End Function
        ''' <summary>
        ''' Registra una lectura de horómetro del equipo (equ_trazabilidad) y, si es la más reciente, la deja como lectura
        ''' actual del equipo. Formas de llamado: (equipo, horómetro, fecha, usuario, tipo) o
        ''' (equipo, 0, horómetro, fecha, usuario, tipo, [detalle], [documento], [alquiler], [reporte técnico]).
        ''' Una fecha 1900 o vacía es ahora. Devuelve "" o el error de la validación.
        ''' </summary>
        Public Shared Function f_str_actualizarHorometro(ByVal p_obj_idEquipo As Object, Optional ByVal p_obj_2 As Object = Nothing, Optional ByVal p_obj_3 As Object = Nothing,
                                                         Optional ByVal p_obj_4 As Object = Nothing, Optional ByVal p_obj_5 As Object = Nothing, Optional ByVal p_obj_6 As Object = Nothing,
                                                         Optional ByVal p_str_detalle As String = Nothing, Optional ByVal p_obj_documento As Object = Nothing, Optional ByVal p_int_alquiler As Integer = 0,
                                                         Optional ByVal p_int_reporte As Integer = 0) As String
            Dim l_obj_horometro, l_obj_fecha As Object
            Dim l_int_usuario, l_int_tipo As Integer
            If TypeOf p_obj_3 Is Date Then
                l_obj_horometro = p_obj_2 : l_obj_fecha = p_obj_3 : l_int_usuario = f_int_valor(p_obj_4) : l_int_tipo = f_int_valor(p_obj_5)
            Else
                l_obj_horometro = p_obj_3 : l_obj_fecha = p_obj_4 : l_int_usuario = f_int_valor(p_obj_5) : l_int_tipo = f_int_valor(p_obj_6)
            End If
            Dim l_int_equipo As Integer = f_int_valor(p_obj_idEquipo)
            If l_int_equipo <= 0 Then Return ""
            Dim l_dat_fecha As Date = If(l_obj_fecha Is Nothing OrElse IsDBNull(l_obj_fecha) OrElse CDate(l_obj_fecha).Year <= 1900, Now, CDate(l_obj_fecha))
            Dim l_str_error As String = f_str_horometroValido(l_obj_horometro, l_int_equipo, l_dat_fecha)
            If l_str_error <> "" Then Return l_str_error
            Dim l_dbl_horometro As Double = CDbl(l_obj_horometro)
            Try
                Dim l_dtt_equipo As DataTable = f_dtt_consultar("select eid, uid, id_sucursal, id_tercero, id_estadoEquipo, ultimaLectura_fh from equ_equipo where id = @id", "@id", l_int_equipo)
                If l_dtt_equipo.Rows.Count = 0 Then Return "Equipo no existe: " & l_int_equipo
                Dim l_drw As DataRow = l_dtt_equipo.Rows(0)
                f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, horometro, fecha_ff," &
                               " id_tipoTrazabilidad, trazabilidad, id_documento, id_alquiler, id_reporteTecnico, id_sucursal, id_tercero, id_estadoEquipo)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @usuario, @usuario, @equipo, @horometro, @fecha, @tipo, @detalle, @doc, @alq, @rep, @suc, @ter, @est)",
                               "@eid", f_str_valor(l_drw("eid")), "@uid", f_str_valor(l_drw("uid")), "@ahora", Now, "@usuario", l_int_usuario, "@equipo", l_int_equipo,
                               "@horometro", l_dbl_horometro, "@fecha", l_dat_fecha, "@tipo", l_int_tipo, "@detalle", If(p_str_detalle, ""), "@doc", f_int_valor(p_obj_documento),
                               "@alq", p_int_alquiler, "@rep", p_int_reporte, "@suc", f_int_valor(l_drw("id_sucursal")), "@ter", f_int_valor(l_drw("id_tercero")), "@est", f_int_valor(l_drw("id_estadoEquipo")))
                If IsDBNull(l_drw("ultimaLectura_fh")) OrElse CDate(l_drw("ultimaLectura_fh")) <= l_dat_fecha Then
                    f_int_ejecutar("update equ_equipo set horometroActual = @horometro, ultimaLectura_fh = @fecha, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                                   "@horometro", l_dbl_horometro, "@fecha", l_dat_fecha, "@ahora", Now, "@usuario", l_int_usuario, "@id", l_int_equipo)
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' La lectura de horómetro del equipo en la fecha es coherente con sus lecturas (equ_trazabilidad): no menor que la
        ''' última anterior ni mayor que la primera posterior. Devuelve "" o el mensaje.
        ''' </summary>
        Public Shared Function f_str_horometroValido(ByVal p_obj_horometro As Object, ByVal p_obj_idEquipo As Object, ByVal p_obj_fecha As Object) As String
            If Not Miscelanea.EsNumero(p_obj_horometro) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido")
            Dim l_dbl_horometro As Double = CDbl(p_obj_horometro)
            Dim l_int_equipo As Integer = f_int_valor(p_obj_idEquipo)
            Dim l_dat_fecha As Date = If(p_obj_fecha Is Nothing OrElse IsDBNull(p_obj_fecha), Now, CDate(p_obj_fecha))
            Dim l_obj_anterior As Object = f_obj_escalar("select horometro from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null and fecha_ff <= @f order by fecha_ff desc, id desc limit 1",
                                                         "@e", l_int_equipo, "@f", l_dat_fecha)
            If l_obj_anterior IsNot Nothing AndAlso Not IsDBNull(l_obj_anterior) AndAlso l_dbl_horometro < CDbl(l_obj_anterior) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "equipo_horometroInical") & " (" & CDbl(l_obj_anterior) & ")"
            End If
            Dim l_obj_posterior As Object = f_obj_escalar("select horometro from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null and fecha_ff > @f order by fecha_ff, id limit 1",
                                                          "@e", l_int_equipo, "@f", l_dat_fecha)
            If l_obj_posterior IsNot Nothing AndAlso Not IsDBNull(l_obj_posterior) AndAlso l_dbl_horometro > CDbl(l_obj_posterior) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "equipo_horometroFinal") & " (" & CDbl(l_obj_posterior) & ")"
            End If
            Return ""
        End Function
        ''' <summary>
        ''' Guarda un movimiento del equipo: completa la traza con los datos actuales del equipo (sucursal, tercero, estado,
        ''' horómetro, fecha), la inserta y deja en el equipo la sucursal, el tercero y el estado de la traza.
        ''' </summary>
        Public Shared Function f_str_regMovimiento(ByVal p_obj_traza As capadatos.samm_datos.equ_trazabilidad, ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_str_uid As Object, ByVal p_str_eid As String) As String
            With p_obj_traza
                .a_int_id_equipo = p_obj_equipo.a_int_id
                If .a_int_id_sucursal <= 0 Then .a_int_id_sucursal = p_obj_equipo.a_int_id_sucursal
                If .a_int_id_tercero <= 0 Then .a_int_id_tercero = p_obj_equipo.a_int_id_tercero
                If .a_int_id_estadoEquipo <= 0 Then .a_int_id_estadoEquipo = p_obj_equipo.a_int_id_estadoEquipo
                If .a_dbl_horometro = 0 Then .a_dbl_horometro = p_obj_equipo.a_dbl_horometroActual
                If .a_dat_fecha_ff.Year <= 1900 Then .a_dat_fecha_ff = Now
            End With
            Dim l_str_resultado As String = p_obj_traza.f_strInsertar(f_str_valor(p_str_uid), p_str_eid, Nothing)
            If l_str_resultado <> "" Then Return l_str_resultado
            Try
                f_int_ejecutar("update equ_equipo set id_sucursal = @suc, id_tercero = @ter, id_estadoEquipo = @est, fechaModificacion = @ahora where id = @id",
                               "@suc", p_obj_traza.a_int_id_sucursal, "@ter", p_obj_traza.a_int_id_tercero, "@est", p_obj_traza.a_int_id_estadoEquipo, "@ahora", Now, "@id", p_obj_equipo.a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Relaciona el documento con su equipo y sucursal (traza EquipoRelacion del documento): la crea o la actualiza; sin
        ''' equipo la inactiva. Formas: (doc, equipo, eid, uid, usuario, sucursal) o (doc, equipo, sucursal, eid, uid, usuario).
        ''' </summary>
        Public Shared Function f_str_actualizarTrazabilidadDocumento(ByVal p_int_idDocumento As Integer, ByVal p_int_idEquipo As Integer, ByVal p_obj_3 As Object, ByVal p_str_4 As String, ByVal p_obj_5 As Object, ByVal p_int_6 As Integer) As String
            Dim l_int_sucursal, l_int_usuario As Integer
            Dim l_str_eid, l_str_uid As String
            If TypeOf p_obj_3 Is Integer Then
                l_int_sucursal = CInt(p_obj_3) : l_str_eid = p_str_4 : l_str_uid = f_str_valor(p_obj_5) : l_int_usuario = p_int_6
            Else
                l_str_eid = f_str_valor(p_obj_3) : l_str_uid = p_str_4 : l_int_usuario = f_int_valor(p_obj_5) : l_int_sucursal = p_int_6
            End If
            Try
                Dim l_int_idTraza As Integer = f_int_valor(f_obj_escalar("select id from equ_trazabilidad where id_documento = @doc and id_tipoTrazabilidad = @tipo and active = 1 order by id",
                                                                         "@doc", p_int_idDocumento, "@tipo", CInt(enu_tipoTrazabilidad.EquipoRelacion)))
                If p_int_idEquipo <= 0 Then
                    If l_int_idTraza > 0 Then f_int_ejecutar("update equ_trazabilidad set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@ahora", Now, "@u", l_int_usuario, "@id", l_int_idTraza)
                    Return ""
                End If
                If l_int_idTraza > 0 Then
                    f_int_ejecutar("update equ_trazabilidad set id_equipo = @e, id_sucursal = @s, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@e", p_int_idEquipo, "@s", l_int_sucursal, "@ahora", Now, "@u", l_int_usuario, "@id", l_int_idTraza)
                Else
                    f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_equipo, id_sucursal, id_tipoTrazabilidad, fecha_ff)" &
                                   " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @doc, @e, @s, @tipo, @ahora)",
                                   "@eid", l_str_eid, "@uid", l_str_uid, "@ahora", Now, "@u", l_int_usuario, "@doc", p_int_idDocumento, "@e", p_int_idEquipo, "@s", l_int_sucursal, "@tipo", CInt(enu_tipoTrazabilidad.EquipoRelacion))
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Instala el equipo en la sucursal del tercero: traza de instalación con la fecha, el horómetro y el documento, y el
        ''' equipo queda en esa sucursal. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registrarMovimientoHaciaSucursal(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_obj_idTercero As Object, ByVal p_obj_idSucursal As Object, ByVal p_int_idDocumento As Integer,
                                                                       ByVal p_obj_fecha As Object, ByVal p_str_detalle As String, ByVal p_int_usuario As Integer, ByVal p_dbl_horometro As Double,
                                                                       ByVal p_int_idAlquiler As Integer, ByVal p_int_idReporte As Integer) As String
            Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
            With l_obj_traza
                .a_int_id_tercero = f_int_valor(p_obj_idTercero)
                .a_int_id_sucursal = f_int_valor(p_obj_idSucursal)
                .a_int_id_documento = p_int_idDocumento
                .a_int_id_reporteTecnico = p_int_idReporte
                .a_dbl_horometro = p_dbl_horometro
                .a_dat_fecha_ff = If(p_obj_fecha Is Nothing OrElse IsDBNull(p_obj_fecha), Now, CDate(p_obj_fecha))
                .a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.instalación
                .a_str_trazabilidad = If(p_str_detalle, "")
            End With
            Dim l_str_resultado As String = f_str_regMovimiento(l_obj_traza, p_obj_equipo, p_obj_equipo.f_str_getUid(), p_obj_equipo.f_str_getEid())
            If l_str_resultado = "" AndAlso p_int_idAlquiler > 0 Then
                f_int_ejecutar("update equ_trazabilidad set id_alquiler = @alq where id = @id", "@alq", p_int_idAlquiler, "@id", l_obj_traza.a_int_id)
            End If
            Return l_str_resultado
        End Function
        ''' <summary>Texto numérico (con punto decimal) normalizado; "0" si no es un número.</summary>
        Public Shared Function f_dbl_stringADouble(ByVal p_str_valor As String) As String
            Dim l_dbl As Double
            If Double.TryParse(If(p_str_valor, "").Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, l_dbl) Then Return l_dbl.ToString(Globalization.CultureInfo.InvariantCulture)
            Return "0"
        End Function
        Public Shared Function f_dtt_variablesAgrupadas(p_int_1 As Integer, p_str_2 As String, p_int_3 As Integer, p_int_4 As Integer, p_int_5 As Integer) As DataTable
            Throw New NotImplementedException("f_dtt_variablesAgrupadas: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Tercero que presta el servicio al equipo (equ_equipo.id_tercero_servicio); 0 si no tiene.</summary>
        Public Shared Function f_int_terceroServicio(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo) As Integer
            If p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id <= 0 Then Return 0
            Return f_int_valor(f_obj_escalar("select id_tercero_servicio from equ_equipo where id = @id", "@id", p_obj_equipo.a_int_id))
        End Function
        ''' <summary>
        ''' El equipo y sus componentes (equipos montados en él, a cualquier nivel, por equ_equipo.id_equipo) con los campos
        ''' dados de view_equ_equipo; con p_int_incluirEquipo = 0 solo los componentes.
        ''' </summary>
        Public Shared Function f_dtt_componentesEquipos(ByVal p_int_idEquipo As Integer, ByVal p_int_incluirEquipo As Integer, ByVal p_str_campos As String) As DataTable
            Dim l_lst_ids As New List(Of Integer) From {p_int_idEquipo}
            Dim l_int_i As Integer = 0
            While l_int_i < l_lst_ids.Count
                For Each l_drw As DataRow In f_dtt_consultar("select id from equ_equipo where id_equipo = @padre and active = 1", "@padre", l_lst_ids(l_int_i)).Rows
                    Dim l_int_hijo As Integer = f_int_valor(l_drw(0))
                    If Not l_lst_ids.Contains(l_int_hijo) Then l_lst_ids.Add(l_int_hijo)
                Next
                l_int_i += 1
            End While
            If p_int_incluirEquipo = 0 Then l_lst_ids.RemoveAt(0)
            If l_lst_ids.Count = 0 Then l_lst_ids.Add(0)
            Dim l_str_campos As String = If(String.IsNullOrWhiteSpace(p_str_campos), "*", p_str_campos)
            Return f_dtt_consultar("select " & l_str_campos & " from view_equ_equipo where id in (" & String.Join(",", l_lst_ids) & ")")
        End Function
        Public Shared Function f_dtt_equiposCampana(p_int_1 As Integer, p_bol_2 As Boolean, p_str_3 As String, p_str_4 As String) As DataTable
            Throw New NotImplementedException("f_dtt_equiposCampana: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' El equipo se puede montar en otro: "" si está libre; si no, el nombre del estado que lo impide: EnMontaje (ya está
        ''' montado en otro equipo) o equipoEnAlquiler (tiene un alquiler en curso).
        ''' </summary>
        Public Shared Function f_str_equipoAptoMontar(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As String
            Dim l_int_id As Integer = f_int_valor(p_obj_idEquipo)
            If l_int_id <= 0 Then Return ""
            If f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", l_int_id)) > 0 Then Return enu_estadoEquipo.EnMontaje.ToString
            If New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(l_int_id) > 0 Then Return enu_estadoEquipo.equipoEnAlquiler.ToString
            Return ""
        End Function
        ''' <summary>Alquiler en curso del equipo (id del documento de alquiler); 0 si no está alquilado.</summary>
        Public Shared Function f_int_alquilerDelEquipo(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As Integer
            Return New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(p_int_idEquipo)
        End Function
        Public Shared Function f_str_CMM(p_obj_1 As Object, p_obj_2 As Object, Optional p_str_3 As String = Nothing) As String
            Throw New NotImplementedException("f_str_CMM: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_registrarInstalacionOTraslado(p_obj_1 As capadatos.samm_datos.equ_equipo, p_obj_2 As Object, p_obj_3 As Object, p_obj_4 As Object, p_obj_5 As Object, p_obj_6 As Object, p_int_7 As Integer, p_obj_8 As Object, p_str_9 As String, p_str_10 As String, p_bol_11 As Boolean, p_bol_12 As Boolean) As String
            Throw New NotImplementedException("f_str_registrarInstalacionOTraslado: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>La lectura no es menor que la lectura actual del equipo.</summary>
        Public Shared Function f_bln_esUltimoHorometro(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_dbl_horometro As Double) As Boolean
            Return p_dbl_horometro >= f_dbl_valorEquipo(p_obj_equipo.a_int_id, "horometroActual")
        End Function
        ''' <summary>Fecha de la última lectura de horómetro del equipo (equ_equipo.ultimaLectura_fh); 1900 si no tiene.</summary>
        Public Shared Function f_dat_fechaUltimaLectura(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As Date
            Dim l_obj As Object = f_obj_escalar("select ultimaLectura_fh from equ_equipo where id = @id", "@id", p_int_idEquipo)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), New Date(1900, 1, 1), CDate(l_obj))
        End Function
        Public Shared Function f_dtt_variablesChecklist(p_int_1 As Integer, p_obj_2 As Object, p_str_3 As String, p_int_4 As Integer, p_bol_5 As Boolean) As DataTable
            Throw New NotImplementedException("f_dtt_variablesChecklist: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' El equipo está en garantía del distribuidor: el vencimiento no ha pasado y, si lleva horómetro y tiene horas de
        ''' garantía, la lectura actual no las supera.
        ''' </summary>
        Public Shared Function f_bln_enGarantiaDistribuidor(ByVal p_dat_vencimiento As Date, ByVal p_bol_manejaHorometro As Boolean, ByVal p_dbl_horometro As Double, ByVal p_dbl_horasGarantia As Double, ByVal p_str_eid As String) As Boolean
            If p_dat_vencimiento.Year <= 1900 OrElse p_dat_vencimiento.Date < Today Then Return False
            If p_bol_manejaHorometro AndAlso p_dbl_horasGarantia > 0 AndAlso p_dbl_horometro > p_dbl_horasGarantia Then Return False
            Return True
        End Function
        Public Shared Function f_bol_validarAgregadoFallaPadre(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String) As Boolean
            Throw New NotImplementedException("f_bol_validarAgregadoFallaPadre: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_caracteristicas(p_obj_1 As Object, p_str_2 As String) As DataTable
            Throw New NotImplementedException("f_dtt_caracteristicas: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_variablesChecklistEquipo(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String, p_int_4 As Integer, p_obj_5 As Object) As DataTable
            Throw New NotImplementedException("f_dtt_variablesChecklistEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_enu_estadoAlquilerEquipo(p_int_1 As Integer, p_int_2 As Integer) As Object
            Throw New NotImplementedException("f_enu_estadoAlquilerEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_int_equipoEnSoporte(p_int_1 As Integer, p_str_2 As String) As Integer
            Throw New NotImplementedException("f_int_equipoEnSoporte: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Préstamo abierto del equipo (equ_prestamo_equipo sin devolver); 0 si no está prestado.</summary>
        Public Shared Function f_int_idPrestamo(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select pe.id_prestamo from equ_prestamo_equipo pe inner join equ_prestamo p on p.id = pe.id_prestamo" &
                                             " where pe.id_equipo = @e and pe.active = 1 and p.active = 1 and pe.fechadevolucion_ff is null and pe.fechadevolucion_fh is null order by pe.id desc",
                                             "@e", f_int_valor(p_obj_idEquipo)))
        End Function
        ''' <summary>Siguiente id de equipo (para un serial provisional).</summary>
        Public Shared Function f_int_siguienteID(ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select coalesce(max(id), 0) + 1 from equ_equipo")) 
        End Function
        ''' <summary>La última traza del equipo (equ_trazabilidad) o Nothing si no tiene.</summary>
        Public Shared Function f_obj_ultimaTrazabilidad(ByVal p_int_idEquipo As Integer) As Object
            Dim l_int_id As Integer = f_int_valor(f_obj_escalar("select id from equ_trazabilidad where id_equipo = @e and active = 1 order by fecha_ff desc, id desc", "@e", p_int_idEquipo))
            If l_int_id <= 0 Then Return Nothing
            Return New capadatos.samm_datos.equ_trazabilidad(l_int_id, 0)
        End Function
        ''' <summary>Agrega a la lista de campos las columnas de la garantía que le falten.</summary>
        Public Shared Function f_str_columnasCalculargarantia(ByVal p_str_columnas As String) As String
            Dim l_str_columnas As String = If(p_str_columnas, "")
            If l_str_columnas.Trim() = "*" OrElse l_str_columnas.Trim().EndsWith(" *") Then Return l_str_columnas
            Dim l_lst_actuales As New List(Of String)
            For Each l_str In l_str_columnas.Split(","c)
                l_lst_actuales.Add(l_str.Trim().Trim("["c, "]"c).ToLower())
            Next
            For Each l_str_columna As String In c_strV_columnasGarantia
                If Not l_lst_actuales.Contains(l_str_columna.ToLower()) Then l_str_columnas &= If(l_str_columnas.Trim() = "", "", ",") & l_str_columna
            Next
            Return l_str_columnas
        End Function
        Public Shared Function f_str_generarSoporte(p_dat_1 As Date, p_obj_2 As Object, p_int_3 As Integer, p_int_4 As Integer, p_int_5 As Integer, p_int_6 As Integer, p_str_7 As String, p_str_8 As String, p_str_9 As String, p_str_10 As String, p_int_11 As Integer) As String
            Throw New NotImplementedException("f_str_generarSoporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_registraHorometro(p_obj_1 As capadatos.samm_datos.ort_programacion, p_int_2 As Integer, p_str_3 As String, p_dat_4 As Date, p_int_5 As Integer, p_str_6 As String, p_str_7 As String, p_int_8 As Integer) As String
            Throw New NotImplementedException("f_str_registraHorometro: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_registrarOverhall(p_int_1 As Integer, p_int_2 As Integer, p_obj_3 As Object, p_obj_4 As Object, p_obj_5 As Object, p_str_6 As String, p_obj_7 As Object, p_dat_8 As Date, p_str_9 As String, p_int_10 As Integer, p_str_11 As String, p_str_12 As String) As String
            Throw New NotImplementedException("f_str_registrarOverhall: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Otros equipos activos con el mismo serial: "" si no hay; si no, sus nombres (el llamador antepone serialNoValido).</summary>
        Public Shared Function f_str_validarSerial(ByVal p_int_idEquipo As Integer, ByVal p_str_serial As String, ByVal p_str_eid As String) As String
            If String.IsNullOrWhiteSpace(p_str_serial) Then Return ""
            Dim l_dtt As DataTable = f_dtt_consultar("select equipo from equ_equipo where active = 1 and equipo_serial = @s and id <> @id", "@s", p_str_serial.Trim(), "@id", p_int_idEquipo)
            If l_dtt.Rows.Count = 0 Then Return ""
            Return Miscelanea.f_str_campoToComas(l_dtt, "equipo", ", ")
        End Function
        ''' <summary>
        ''' El equipo está afiliado a un contrato activo vigente hoy (entre fechaInicio_ff y fechaFin_ff).
        ''' Devuelve en p_dtt_contratos las afiliaciones (filas de view_cnt_contratoEquipo).
        ''' </summary>
        Public Shared Function f_bln_enContrato(ByVal p_obj_equipo As Object, ByRef p_dtt_contratos As DataTable) As Boolean
            Dim l_int_idEquipo As Integer = If(p_obj_equipo Is Nothing, 0, f_int_valor(p_obj_equipo.a_int_id))
            p_dtt_contratos = f_dtt_consultar("select * from view_cnt_contratoEquipo where id_equipo = @equipo and active = 1 and cnt_contrato_active = 1" &
                " and (cnt_contrato_fechaInicio_ff is null or cnt_contrato_fechaInicio_ff <= @hoy) and (cnt_contrato_fechaFin_ff is null or cnt_contrato_fechaFin_ff >= @hoy)",
                "@equipo", l_int_idEquipo, "@hoy", Today)
            Return p_dtt_contratos.Rows.Count > 0
        End Function
        ''' <summary>El equipo está en garantía de fábrica: el vencimiento no ha pasado y la garantía no está cancelada.</summary>
        Public Shared Function f_bln_enGarantiaFabrica(ByVal p_dat_vencimiento As Date, ByVal p_str_cancelada As String) As Boolean
            If p_dat_vencimiento.Year <= 1900 OrElse p_dat_vencimiento.Date < Today Then Return False
            Return Not (p_str_cancelada IsNot Nothing AndAlso (p_str_cancelada = "1" OrElse p_str_cancelada.ToLower() = "true"))
        End Function
        ''' <summary>El equipo está montado en el equipo dado.</summary>
        Public Shared Function f_bol_esComponente(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_int_idPadre As Integer) As Boolean
            Return p_int_idPadre > 0 AndAlso f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", p_obj_equipo.a_int_id)) = p_int_idPadre
        End Function
        ''' <summary>Fecha del reporte técnico: el inicio de su primera programación o, si no tiene, su fecha de creación.</summary>
        Public Shared Function f_dat_fechaReporte(ByVal p_int_idReporte As Integer) As Date
            Dim l_obj As Object = f_obj_escalar("select min(desde_fh) from ort_programacion where id_reporteTecnico = @r and active = 1", "@r", p_int_idReporte)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then l_obj = f_obj_escalar("select fechaCreacion from ort_reporteTecnico where id = @r", "@r", p_int_idReporte)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), Now, CDate(l_obj))
        End Function
        ''' <summary>Horas acumuladas: la lectura actual más las horas de los ciclos cerrados que reiniciaron el horómetro.</summary>
        Public Shared Function f_dbl_horometroAcumulado(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo) As String
            Dim l_obj As Object = f_obj_escalar("select sum(coalesce(horometrofinal, 0) - coalesce(horometroinicial, 0)) from equ_cicloHorometro where id_equipo = @e and active = 1 and reiniciarHorometro = 1", "@e", p_obj_equipo.a_int_id)
            Dim l_dbl_ciclos As Double = If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
            Return (f_dbl_valorEquipo(p_obj_equipo.a_int_id, "horometroActual") + l_dbl_ciclos).ToString()
        End Function
        ''' <summary>Promedio de uso (horas por día) entre las dos últimas lecturas de horómetro del equipo.</summary>
        Public Shared Function f_dbl_promedioUltimaTraza(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As Double
            Dim l_dtt As DataTable = f_dtt_lecturas(p_obj_idEquipo)
            If l_dtt.Rows.Count < 2 Then Return 0
            Return f_dbl_horasPorDia(l_dtt.Rows(l_dtt.Rows.Count - 2), l_dtt.Rows(l_dtt.Rows.Count - 1))
        End Function
        ''' <summary>Promedio de uso (horas por día) entre la primera y la última lectura de horómetro del equipo.</summary>
        Public Shared Function f_dbl_promedioVida(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As Double
            Dim l_dtt As DataTable = f_dtt_lecturas(p_obj_idEquipo)
            If l_dtt.Rows.Count < 2 Then Return 0
            Return f_dbl_horasPorDia(l_dtt.Rows(0), l_dtt.Rows(l_dtt.Rows.Count - 1))
        End Function
        Public Shared Function f_dtt_atributosCheckList(p_str_1 As String, p_str_2 As String, p_int_3 As Integer, p_int_4 As Integer, p_int_5 As Integer, p_obj_6 As Microsoft.VisualBasic.TriState, p_bol_7 As Boolean) As DataTable
            Throw New NotImplementedException("f_dtt_atributosCheckList: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Ciclos de horómetro del equipo (equ_cicloHorometro), en orden.</summary>
        Public Shared Function f_dtt_ciclosHorometro(ByVal p_int_idEquipo As Integer) As DataTable
            Return f_dtt_consultar("select * from equ_cicloHorometro where id_equipo = @e and active = 1 order by nciclo, id", "@e", p_int_idEquipo)
        End Function
        Public Shared Function f_dtt_editarVariables(p_dat_1 As Date, p_dat_2 As Date, p_int_3 As Integer, p_int_4 As Integer, p_str_5 As String, p_int_6 As Integer, p_int_7 As Integer, p_int_8 As Integer) As DataTable
            Throw New NotImplementedException("f_dtt_editarVariables: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' Movimientos del equipo: las trazas en orden de fecha, agrupadas mientras no cambian la sucursal ni el equipo en que
        ''' está montado. Cada fila: idTraza, trazas (ids), fecha, sucursal y equipo de origen y de destino, documento; la más
        ''' reciente primero.
        ''' </summary>
        Public Shared Function f_dtt_movimientoEquipo(ByVal p_int_idEquipo As Integer) As DataTable
            Dim l_dtt_trazas As DataTable = f_dtt_consultar("select t.id, t.fecha_ff, coalesce(t.id_sucursal, 0) as id_sucursal, s.sucursal, coalesce(t.id_equipo_padre, 0) as id_padre, p.equipo as padre," &
                " concat(coalesce(d.prefijo, ''), '-', coalesce(d.documento_numero, '')) as documento, t.id_documento" &
                " from equ_trazabilidad t left join ter_sucursal s on s.id = t.id_sucursal left join equ_equipo p on p.id = t.id_equipo_padre left join doc_documento d on d.id = t.id_documento" &
                " where t.id_equipo = @e and t.active = 1 order by t.fecha_ff, t.id", "@e", p_int_idEquipo)
            Dim l_dtt As New DataTable
            For Each l_str As String In {"idTraza", "trazas", "fecha", "sucursal", "equipo", "sucursalDestino", "equipoDestino", "documento", "id_documento"}
                l_dtt.Columns.Add(l_str)
            Next
            Dim l_drw_ultima As DataRow = Nothing
            Dim l_int_suc As Integer = -1, l_int_padre As Integer = -1
            Dim l_str_suc As String = "", l_str_padre As String = ""
            For Each l_drw As DataRow In l_dtt_trazas.Rows
                Dim l_int_s As Integer = f_int_valor(l_drw("id_sucursal")), l_int_p As Integer = f_int_valor(l_drw("id_padre"))
                If l_drw_ultima IsNot Nothing AndAlso l_int_s = l_int_suc AndAlso l_int_p = l_int_padre Then
                    l_drw_ultima("trazas") = CStr(l_drw_ultima("trazas")) & "," & f_str_valor(l_drw("id"))
                    Continue For
                End If
                l_drw_ultima = l_dtt.Rows.Add(f_str_valor(l_drw("id")), f_str_valor(l_drw("id")), l_drw("fecha_ff"), l_str_suc, l_str_padre,
                                              f_str_valor(l_drw("sucursal")), f_str_valor(l_drw("padre")), f_str_valor(l_drw("documento")).Trim("-"c), f_str_valor(l_drw("id_documento")))
                l_int_suc = l_int_s : l_int_padre = l_int_p
                l_str_suc = f_str_valor(l_drw("sucursal")) : l_str_padre = f_str_valor(l_drw("padre"))
            Next
            Dim l_dtt_resultado As DataTable = l_dtt.Clone()
            For l_int_i As Integer = l_dtt.Rows.Count - 1 To 0 Step -1
                l_dtt_resultado.ImportRow(l_dtt.Rows(l_int_i))
            Next
            Return l_dtt_resultado
        End Function
        ''' <summary>Reparaciones mayores (overhauls) del equipo: sus ciclos de horómetro marcados como reparación mayor.</summary>
        Public Shared Function f_dtt_overHaults(ByVal p_int_idEquipo As Integer) As DataTable
            Return f_dtt_consultar("select * from equ_cicloHorometro where id_equipo = @e and active = 1 and reparacionMayor = 1 order by nciclo, id", "@e", p_int_idEquipo)
        End Function
        ''' <summary>Componentes montados en el equipo (todas las columnas de view_equ_equipo).</summary>
        Public Shared Function f_dtt_subEquipos(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As DataTable
            Return f_dtt_componentesEquipos(f_int_valor(p_obj_idEquipo), 0, "*")
        End Function
        ''' <summary>Equipo en el que está montado (equ_equipo.id_equipo); 0 si no está montado.</summary>
        Public Shared Function f_int_idEquipoEnMontaje(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", p_int_idEquipo))
        End Function
        ''' <summary>Hoja de vida del equipo: el reporte de la categoría equ_equipo; 0 si no hay.</summary>
        Public Shared Function f_int_obtener_idReporte(ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Integer
            Return f_int_reporteXCategoria("equ_equipo")
        End Function
        Public Shared Function f_int_overhallExistente(p_int_1 As Integer, p_str_2 As String) As Integer
            Throw New NotImplementedException("f_int_overhallExistente: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_obj_overhallExistenteOT(p_int_1 As Integer, p_str_2 As String) As capadatos.samm_datos.equ_cicloHorometro
            Throw New NotImplementedException("f_obj_overhallExistenteOT: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_actualizarDetalleEquipos(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer) As String
            Throw New NotImplementedException("f_str_actualizarDetalleEquipos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_actualizarHorometrosMasivo(p_dtt_1 As DataTable, p_str_2 As String, p_int_3 As Integer) As String
            Throw New NotImplementedException("f_str_actualizarHorometrosMasivo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_ajustarVisitasSegunParametro(p_obj_1 As Object, p_obj_2 As capadatos.samm_datos.equ_equipo, p_int_3 As Integer) As String
            Throw New NotImplementedException("f_str_ajustarVisitasSegunParametro: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_camposOcultos(p_str_1 As String) As String
            Throw New NotImplementedException("f_str_camposOcultos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_devolver(p_obj_1 As capadatos.samm_datos.equ_prestamo, p_int_2 As Integer, p_dtt_3 As DataTable, p_str_4 As String, p_str_5 As String, p_int_6 As Integer) As String
            Throw New NotImplementedException("f_str_devolver: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_devolverSoporte(p_dat_1 As Date, p_obj_2 As Object, p_int_3 As Integer, p_int_4 As Integer, p_str_5 As String, p_str_6 As String, p_str_7 As String, p_str_8 As String, p_int_9 As Integer) As String
            Throw New NotImplementedException("f_str_devolverSoporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_duplicarEquipo(p_int_1 As Integer, p_str_2 As String, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_duplicarEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_duplicarEquipos(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String, p_int_4 As Integer, p_str_5 As String, p_str_6 As String) As String
            Throw New NotImplementedException("f_str_duplicarEquipos: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' Elimina (inactiva) la traza del equipo y deja como lectura actual del equipo la de su traza más reciente con
        ''' horómetro. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_eliminarTraza(ByVal p_int_idTraza As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update equ_trazabilidad set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @t", "@ahora", Now, "@u", p_int_usuario, "@t", p_int_idTraza)
                Dim l_dtt As DataTable = f_dtt_consultar("select horometro, fecha_ff from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null order by fecha_ff desc, id desc", "@e", p_int_idEquipo)
                If l_dtt.Rows.Count > 0 Then
                    f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @e",
                                   "@h", CDbl(l_dtt.Rows(0)(0)), "@f", l_dtt.Rows(0)(1), "@ahora", Now, "@u", p_int_usuario, "@e", p_int_idEquipo)
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        Public Shared Function f_str_registrarMovimientoHaciaEquipo(p_obj_1 As capadatos.samm_datos.equ_equipo, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_dat_5 As Date, p_str_6 As String, p_int_7 As Integer, p_int_8 As Integer, p_int_9 As Integer) As String
            Throw New NotImplementedException("f_str_registrarMovimientoHaciaEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_registrarMovimientoHaciaSucursalComponente(p_obj_1 As capadatos.samm_datos.equ_equipo, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_dat_5 As Date, p_str_6 As String, p_int_7 As Integer, p_int_8 As Integer, p_int_9 As Integer) As String
            Throw New NotImplementedException("f_str_registrarMovimientoHaciaSucursalComponente: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_regVariables(p_int_1 As Integer, p_obj_2 As Object, p_str_3 As String, p_obj_4 As Object, p_obj_5 As Object, p_int_6 As Integer, p_int_7 As Integer, p_int_8 As Integer, p_str_9 As String, p_str_10 As String) As String
            Throw New NotImplementedException("f_str_regVariables: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_tempariosXEquipo(p_int_1 As Integer, p_str_2 As String, p_int_3 As Integer, p_bol_4 As Boolean) As String
            Throw New NotImplementedException("f_str_tempariosXEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' El equipo se puede montar en el equipo padre: no es el mismo ni uno de los equipos en que el padre está montado
        ''' (evita ciclos). Devuelve "" o el nombre del estado que lo impide.
        ''' </summary>
        Public Shared Function f_str_validarMontaje(ByVal p_int_idEquipo As Integer, ByVal p_int_idPadre As Integer, ByVal p_str_eid As String) As String
            If p_int_idEquipo <= 0 OrElse p_int_idPadre <= 0 Then Return ""
            Dim l_lst As New HashSet(Of Integer)
            Dim l_int_actual As Integer = p_int_idPadre
            While l_int_actual > 0 AndAlso l_lst.Add(l_int_actual)
                If l_int_actual = p_int_idEquipo Then Return enu_estadoEquipo.EnMontaje.ToString
                l_int_actual = f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", l_int_actual))
            End While
            Return ""
        End Function
        ''' <summary>Columnas del equipo con que se calcula su garantía.</summary>
        Public Shared ReadOnly c_strV_columnasGarantia As String() = {"vencimientoGarantiaFabrica_ff", "vencimientoGarantiaDistribuidor_ff", "horasGarantia", "horometroActual", "garantiaCancelada"}
        Private Shared Function f_dbl_valorEquipo(ByVal p_int_id As Integer, ByVal p_str_columna As String) As Double
            Dim l_obj As Object = f_obj_escalar("select " & p_str_columna & " from equ_equipo where id = @id", "@id", p_int_id)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
        End Function
        ' Horas por día entre dos lecturas (fecha, horómetro); 0 si no hay días entre ellas.
        Private Shared Function f_dbl_horasPorDia(ByVal p_drw_inicial As DataRow, ByVal p_drw_final As DataRow) As Double
            Dim l_dbl_dias As Double = (CDate(p_drw_final("fecha_ff")) - CDate(p_drw_inicial("fecha_ff"))).TotalDays
            If l_dbl_dias <= 0 Then Return 0
            Return (CDbl(p_drw_final("horometro")) - CDbl(p_drw_inicial("horometro"))) / l_dbl_dias
        End Function
        Private Shared Function f_dtt_lecturas(ByVal p_obj_idEquipo As Object) As DataTable
            Return f_dtt_consultar("select fecha_ff, horometro from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null and fecha_ff is not null order by fecha_ff, id",
                                   "@e", f_int_valor(p_obj_idEquipo))
        End Function
    End Class
