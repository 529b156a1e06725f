    Public Class doc_Alquiler
        Public Enum enu_estadoEquipo
            [Despachado] = 1
            [Entregado] = 2
        End Enum
        ''' <summary>Estados de un detalle de alquiler (equ_detalleAlquiler.estadoalquiler).</summary>
        Public Enum enum_equ_estadoalquiler
            Reservado = 1
            Alquilado = 2
            Devuelto = 4
            ReservaPerdida = 13
        End Enum
        ''' <summary>
        ''' Crea la preliquidación del alquiler en la sucursal: documento hijo del alquiler, del subtipo de preliquidación
        ''' elegido al crearlo (doc_documento.alquiler.tipofacturacion) o, si no tiene, del primer subtipo activo de
        ''' preliquidación. Devuelve el id del documento; 0 si no hay subtipo de preliquidación.
        ''' </summary>
        Public Shared Function f_int_crearPRE(ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_int_usuario As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As Integer
            If p_obj_alquiler Is Nothing OrElse p_obj_alquiler.a_int_id <= 0 Then Return 0
            Dim l_int_subtipo As Integer = f_int_valor(f_obj_escalar("select s.id from `doc_documento.alquiler` a inner join doc_subtipoDocumento s on s.id = a.tipofacturacion where a.id = @a and s.active = 1 and s.id_tipoDocumento = @tipo",
                                                                     "@a", p_obj_alquiler.a_int_id, "@tipo", CInt(enu_tipoDocumento.Preliquidacion)))
            If l_int_subtipo <= 0 Then l_int_subtipo = f_int_valor(f_obj_escalar("select id from doc_subtipoDocumento where active = 1 and id_tipoDocumento = @tipo order by id", "@tipo", CInt(enu_tipoDocumento.Preliquidacion)))
            If l_int_subtipo <= 0 Then Return 0
            Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @id", "@id", p_obj_alquiler.a_int_id))
            Dim l_int_id As Integer = f_int_crearDocumento(l_int_subtipo, p_obj_alquiler.a_int_id, l_int_cliente, Nothing, Nothing, 0, "", "doc_documento.cotizacion", p_int_usuario, p_str_eid, p_str_uid)
            If l_int_id > 0 Then f_int_ejecutar("update `doc_documento.cotizacion` set id_sucursal = @s where id = @id", "@s", p_int_idSucursal, "@id", l_int_id)
            Return l_int_id
        End Function
        ''' <summary>
        ''' Documento nuevo del subtipo: siguiente consecutivo del subtipo, su estado inicial, el cliente, el documento padre y
        ''' las fechas dadas, con su fila en la tabla del tipo (p. ej. doc_documento.alquiler). Devuelve el id; 0 si el
        ''' subtipo no existe.
        ''' </summary>
        Friend Shared Function f_int_crearDocumento(ByVal p_int_subtipo As Integer, ByVal p_int_padre As Integer, ByVal p_int_cliente As Integer, ByVal p_obj_fechaSugerida As Object, ByVal p_obj_fechaCierre As Object,
                                                    ByVal p_int_prioridad As Integer, ByVal p_str_documento As String, ByVal p_str_tabla As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As Integer
            Dim l_dtt_subtipo As DataTable = f_dtt_consultar("select id_tipoDocumento, prefijo from doc_subtipoDocumento where id = @id and active = 1", "@id", p_int_subtipo)
            If l_dtt_subtipo.Rows.Count = 0 Then Return 0
            Dim l_int_numero As Integer = capadatos.samm_datos.doc_documento.f_int_siguienteNumero(p_int_subtipo)
            Dim l_int_id As Integer = Equipo.f_int_insertar("insert into doc_documento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_tipoDocumento, id_subtipoDocumento," &
                " id_estadoTipoDocumento, id_tercero_cliente, id_documento, documento_numero, prefijo, documento, fecha_fh, fechaSugerida_fh, fechaCierre_ff, id_prioridadDocumento)" &
                " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @tipo, @subtipo, @estado, @cliente, @padre, @n, @prefijo, @doc, @ahora, @sugerida, @cierre, @prioridad)",
                "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@tipo", f_int_valor(l_dtt_subtipo.Rows(0)("id_tipoDocumento")), "@subtipo", p_int_subtipo,
                "@estado", Documento.f_int_estadoInicial(p_int_subtipo, p_str_eid), "@cliente", p_int_cliente, "@padre", p_int_padre, "@n", l_int_numero, "@prefijo", f_str_valor(l_dtt_subtipo.Rows(0)("prefijo")),
                "@doc", If(p_str_documento, ""), "@sugerida", If(IsDate(p_obj_fechaSugerida), p_obj_fechaSugerida, DBNull.Value), "@cierre", If(IsDate(p_obj_fechaCierre), p_obj_fechaCierre, DBNull.Value),
                "@prioridad", p_int_prioridad)
            f_int_ejecutar("insert into `" & f_str_identificador(p_str_tabla) & "` (id, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) values (@id, @eid, @uid, 1, @ahora, @ahora, @u, @u)",
                           "@id", l_int_id, "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario)
            Return l_int_id
        End Function
        ''' <summary>
        ''' Alquiler en curso del equipo: el documento de su detalle de alquiler activo despachado, alquilado o activo
        ''' (equ_detalleAlquiler.estadoalquiler); 0 si no está alquilado.
        ''' </summary>
        Public Function f_int_obtenerAlquilerActualEquipo(ByVal p_int_idEquipo As Integer) As Integer
            If p_int_idEquipo <= 0 Then Return 0
            Return f_int_valor(f_obj_escalar("select `id_documento.alquiler` from equ_detalleAlquiler where active = 1 and id_equipo = @e and estadoalquiler in (@d, @a, @c) order by id desc",
                                             "@e", p_int_idEquipo, "@d", CInt(enu_estadosAlquiler.Alquilado), "@a", CInt(enu_estadosAlquiler.Alquilado), "@c", CInt(enu_estadosAlquiler.Activo)))
        End Function
        ''' <summary>El mensaje dado (con salto de línea) si la fecha final es anterior a la inicial; "" si el rango es válido.</summary>
        Public Shared Function f_compararFechasInicioFin(ByVal p_obj_inicio As Object, ByVal p_dat_fin As Date, ByVal p_str_mensaje As String) As String
            If p_obj_inicio Is Nothing OrElse IsDBNull(p_obj_inicio) OrElse Not IsDate(p_obj_inicio) Then Return ""
            If p_dat_fin < CDate(p_obj_inicio) Then Return p_str_mensaje & "<br />"
            Return ""
        End Function
        ''' <summary>
        ''' Quita el equipo reservado del alquiler: inactiva su detalle de alquiler en estado reservado (y, con p_bol_eliminarItem,
        ''' lo deja sin equipo). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_eliminarEquipoReservado(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_bol_eliminarItem As Boolean, ByVal p_str_eid As String, ByVal p_int_usuario As Integer, ByVal p_str_uid As String) As String
            Try
                f_int_ejecutar("update equ_detalleAlquiler set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_equipo = @e and `id_documento.alquiler` = @a and estadoalquiler = @reservado and active = 1",
                               "@ahora", Now, "@u", p_int_usuario, "@e", p_int_idEquipo, "@a", p_int_idAlquiler, "@reservado", CInt(doc_Alquiler.enum_equ_estadoalquiler.Reservado))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Estado (color) de un detalle de alquiler.</summary>
        Public Enum enu_estadoAlquiler
            Verde = enu_estadosAlquiler.Verde
        End Enum
        ''' <summary>El documento pertenece al alquiler dado (es él o uno de sus documentos padre).</summary>
        Public Shared Function f_bol_perteneceAUnAlquiler(ByVal p_int_idDocumento As Integer, ByVal p_int_idAlquiler As Integer) As Boolean
            Return p_int_idAlquiler > 0 AndAlso f_int_alquilerDelDocumento(p_int_idDocumento) = p_int_idAlquiler
        End Function
        ''' <summary>
        ''' Saldo del repuesto (catálogo) en el cliente en la fecha: lo despachado en las salidas del alquiler hasta la fecha
        ''' menos lo devuelto en sus entradas, en la sucursal dada (0: todas).
        ''' </summary>
        Public Function f_dbl_obtenerSaldohistorico(ByVal p_dat_fecha As Date, ByVal p_int_idAlquiler As Integer, ByVal p_obj_idCatalogo As Object, ByVal p_int_idSucursal As Integer, ByVal p_int_5 As Integer) As Double
            Dim l_obj As Object = f_obj_escalar("select sum(case when d.id_tipoDocumento = @sal then 1 else -1 end * coalesce(i.cantidadEjecutado, i.cantidadPlaneado, 0)) from doc_itemDocumento i" &
                " inner join doc_documento d on d.id = i.id_documento and d.active = 1" &
                " left join `doc_documento.salida` s on s.id = d.id left join `doc_documento.entrada` e on e.id = d.id" &
                " where i.active = 1 and i.id_catalogo = @c and d.id_documento = @a and d.id_tipoDocumento in (@sal, @ent) and d.fecha_fh <= @f" &
                " and (@s = 0 or coalesce(s.id_sucursal, e.id_sucursal) = @s)",
                "@sal", CInt(enu_tipoDocumento.salida), "@ent", CInt(enu_tipoDocumento.entrada), "@c", f_int_valor(p_obj_idCatalogo), "@a", p_int_idAlquiler,
                "@f", If(p_dat_fecha.Year <= 1900, Now, p_dat_fecha), "@s", p_int_idSucursal)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
        End Function
        ''' <summary>El alquiler al que pertenece el documento (una fila con id), o ninguna fila si no pertenece a un alquiler.</summary>
        Public Shared Function f_dtt_docsEnAlquiler(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select id, documento_numero, prefijo from doc_documento where id = @id", "@id", f_int_alquilerDelDocumento(p_int_idDocumento))
        End Function
        ''' <summary>
        ''' Crea la orden de trabajo del equipo para el alquiler (al despacharlo o devolverlo): documento hijo del alquiler, del
        ''' subtipo de orden de trabajo al que lleva el flujo del subtipo del alquiler (o el primero activo), con el cliente, el
        ''' equipo, la sucursal y el motivo. El id queda en p_obj_ot. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_crearOT_alquiler(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_dat_fecha As Date, ByVal p_str_motivo As String,
                                                      ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_obj_idEquipo As Object, ByVal p_obj_idSucursal As Object, ByVal p_bol_ejecutar As Boolean) As String
            If p_obj_ot Is Nothing OrElse p_obj_alquiler Is Nothing OrElse p_obj_alquiler.a_int_id <= 0 Then Return ""
            Try
                Dim l_int_subtipo As Integer = f_int_valor(f_obj_escalar("select f.id_subtipoDocumento_destino from doc_flujoDocumento f inner join doc_subtipoDocumento s on s.id = f.id_subtipoDocumento_destino" &
                                                                         " where f.active = 1 and s.active = 1 and s.id_tipoDocumento = @tipo and f.id_subtipoDocumento_origen = (select id_subtipoDocumento from doc_documento where id = @a) order by f.id",
                                                                         "@tipo", CInt(enu_tipoDocumento.OrdenTrabajo), "@a", p_obj_alquiler.a_int_id))
                If l_int_subtipo <= 0 Then l_int_subtipo = f_int_valor(f_obj_escalar("select id from doc_subtipoDocumento where active = 1 and id_tipoDocumento = @tipo order by id", "@tipo", CInt(enu_tipoDocumento.OrdenTrabajo)))
                If l_int_subtipo <= 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "errorFlujoDocumento")
                Dim l_int_usuario As Integer = f_int_valor(f_obj_escalar("select id_usuario_modifico from doc_documento where id = @a", "@a", p_obj_alquiler.a_int_id))
                Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @a", "@a", p_obj_alquiler.a_int_id))
                Dim l_int_id As Integer = f_int_crearDocumento(l_int_subtipo, p_obj_alquiler.a_int_id, l_int_cliente, Now, If(p_dat_fecha.Year > 1900, CObj(p_dat_fecha), Nothing), 0, If(p_str_motivo, ""), "doc_documento.ot", l_int_usuario, p_str_eid, p_str_uid)
                If l_int_id <= 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "errorFlujoDocumento")
                f_int_ejecutar("update `doc_documento.ot` set id_equipo = @e, id_sucursal = @s, motivoServicio = @m where id = @id", "@e", f_int_valor(p_obj_idEquipo), "@s", f_int_valor(p_obj_idSucursal), "@m", If(p_str_motivo, ""), "@id", l_int_id)
                p_obj_ot.a_int_id = l_int_id
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Valida los equipos que entran o salen del alquiler (filas con id_equipo, horometro y ultimaLectura o fechaDespacho):
        ''' ninguno puede estar en otro alquiler que choque con la fecha, y una lectura de horómetro dada debe ser coherente con
        ''' sus lecturas. Devuelve "" o los mensajes, uno por línea.
        ''' </summary>
        Public Shared Function f_str_validaralquileres(ByVal p_dtt_equipos As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_str_eid As String) As String
            Dim l_sbd As New System.Text.StringBuilder
            If p_dtt_equipos Is Nothing Then Return ""
            Dim l_obj_despacho As New samcore.Despacho()
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                If l_int_equipo <= 0 Then Continue For
                Dim l_dat_fecha As Date = f_dat_fechaFila(l_drw, "ultimaLectura", "fechaDespacho")
                Dim l_str_serial As String = f_str_valor(f_obj_escalar("select equipo_serial from equ_equipo where id = @id", "@id", l_int_equipo))
                Dim l_str_otros As String = l_obj_despacho.f_str_equipoAlquiladoOtroAlquiler(l_int_equipo, p_int_idAlquiler, l_dat_fecha)
                If l_str_otros <> "" Then l_sbd.Append(samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "equipoenalquiler") & ": " & l_str_otros & " - " & l_str_serial & "<br />")
                Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(l_drw("horometro")), CDbl(l_drw("horometro")), 0)
                If l_dbl_horometro > 0 Then
                    Dim l_str_error As String = Equipo.f_str_horometroValido(l_dbl_horometro, l_int_equipo, l_dat_fecha)
                    If l_str_error <> "" Then l_sbd.Append(l_str_error & " - " & l_str_serial & "<br />")
                End If
            Next
            Return l_sbd.ToString()
        End Function
        ''' <summary>
        ''' Despacha (afilia) los equipos al alquiler desde el documento de alquiler, con la orden de trabajo dada: ver
        ''' f_afiliarEquipo_alq. Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_afiliarEquipo(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String,
                                               ByVal p_str_idOT As String, ByVal p_str_eid2 As String, ByVal p_int_usuario2 As Integer, ByVal p_str_uid2 As String) As String
            Return f_str_despacharEquipos(p_dtt_equipos, p_obj_alquiler, f_int_valor(p_str_idOT), p_int_usuario, p_str_eid, p_str_uid)
        End Function
        ''' <summary>
        ''' Despacha (afilia) los equipos al alquiler. Cada fila (id_equipo, id_itemdocumento con las tarifas
        ''' "ítem|tipo|horas-...", id_sucursal, fechaDespacho, horometro, id_ciclo, ot, chkcomp, id_equipoDes): la línea del
        ''' alquiler queda despachada (la reserva del equipo, si la hay, o una nueva) con su facturación desde la fecha y sus
        ''' tarifas; el equipo pasa al cliente y a la sucursal con una traza de subida al alquiler (con la orden de trabajo de la
        ''' fila) y su lectura; con chkcomp, sus componentes lo acompañan; con id_equipoDes, queda montado en ese equipo.
        ''' Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_afiliarEquipo_alq(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String,
                                                   ByVal p_str_conexion As String, ByVal p_str_eid2 As String, ByVal p_int_usuario2 As Integer, ByVal p_str_uid2 As String) As String
            Return f_str_despacharEquipos(p_dtt_equipos, p_obj_alquiler, 0, p_int_usuario, p_str_eid, p_str_uid)
        End Function
        ' Despacho de los equipos de la tabla al alquiler (ver f_afiliarEquipo_alq); la orden de trabajo de la fila manda
        ' sobre la dada.
        Private Shared Function f_str_despacharEquipos(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_int_idOT As Integer,
                                                       ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_dtt_equipos Is Nothing OrElse p_obj_alquiler Is Nothing OrElse p_obj_alquiler.a_int_id <= 0 Then Return ""
            Dim l_sbd As New System.Text.StringBuilder
            Dim l_int_alquiler As Integer = p_obj_alquiler.a_int_id
            Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @id", "@id", l_int_alquiler))
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                If l_int_equipo <= 0 Then Continue For
                Dim l_dat_fecha As Date = f_dat_fechaFila(l_drw, "fechaDespacho", "ultimaLectura")
                Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(l_drw("horometro")), CDbl(l_drw("horometro")), 0)
                Dim l_int_sucursal As Integer = f_int_valor(l_drw("id_sucursal"))
                Dim l_int_ot As Integer = If(l_drw.Table.Columns.Contains("ot") AndAlso f_int_valor(l_drw("ot")) > 0, f_int_valor(l_drw("ot")), p_int_idOT)
                Dim l_str_error As String = If(l_dbl_horometro > 0, Equipo.f_str_horometroValido(l_dbl_horometro, l_int_equipo, l_dat_fecha), "")
                If l_str_error = "" Then
                    Try
                        Dim l_int_detalle As Integer = f_int_valor(f_obj_escalar("select id from equ_detalleAlquiler where active = 1 and id_equipo = @e and `id_documento.alquiler` = @a and estadoalquiler = @r order by id",
                                                                                 "@e", l_int_equipo, "@a", l_int_alquiler, "@r", CInt(enum_equ_estadoalquiler.Reservado)))
                        If l_int_detalle <= 0 Then
                            l_int_detalle = Equipo.f_int_insertar("insert into equ_detalleAlquiler (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, `id_documento.alquiler`, id_catalogo, cantidadSolicitada, esSerializado)" &
                                                                  " select @eid, @uid, 1, @ahora, @ahora, @u, @u, id, @a, `id_catalogo.equipo`, 1, 1 from equ_equipo where id = @e",
                                                                  "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@a", l_int_alquiler, "@e", l_int_equipo)
                        End If
                        ' Desde el documento de alquiler la fila trae además el inicio de facturación, el compromiso de devolución y los valores.
                        Dim l_obj_inicioFactura As Object = f_obj_columna(l_drw, "fechaInicioFactura")
                        f_int_ejecutar("update equ_detalleAlquiler set estadoalquiler = @est, detalleAlquiler_codigo = @cod, fechaDespacho_ff = @f, fechaInicioFactura_fh = @fi, id_sucursal = @s, id_tercero = @t, horometro = @h," &
                                       " fechacompromisodevolucion_ff = coalesce(@comp, fechacompromisodevolucion_ff), valorPeriodo = coalesce(@v, valorPeriodo), ValorHoraStandBy = coalesce(@vs, ValorHoraStandBy)," &
                                       " fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                       "@est", CInt(enu_estadosAlquiler.Alquilado), "@cod", enu_estadosAlquiler.Alquilado.ToString(), "@f", l_dat_fecha,
                                       "@fi", If(IsDate(l_obj_inicioFactura) AndAlso CDate(l_obj_inicioFactura).Year > 1900, CDate(l_obj_inicioFactura), l_dat_fecha), "@s", l_int_sucursal, "@t", l_int_cliente,
                                       "@h", l_dbl_horometro.ToString(Globalization.CultureInfo.InvariantCulture), "@comp", If(IsDate(f_obj_columna(l_drw, "fechaCompDev")), f_obj_columna(l_drw, "fechaCompDev"), DBNull.Value),
                                       "@v", If(Miscelanea.EsNumero(f_obj_columna(l_drw, "valor")), f_obj_columna(l_drw, "valor"), DBNull.Value),
                                       "@vs", If(Miscelanea.EsNumero(f_obj_columna(l_drw, "valorStandBy")), f_obj_columna(l_drw, "valorStandBy"), DBNull.Value), "@ahora", Now, "@u", p_int_usuario, "@id", l_int_detalle)
                        s_registrarTarifasDetalle(l_int_detalle, f_str_valor(f_obj_columna(l_drw, "id_itemdocumento")), p_int_usuario, p_str_eid, p_str_uid)
                        l_str_error = f_str_moverEquipoAlquiler(l_int_equipo, l_int_cliente, l_int_sucursal, l_int_ot, l_int_alquiler, f_int_valor(f_obj_columna(l_drw, "id_ciclo")), l_dat_fecha, l_dbl_horometro,
                                                                enu_tipoTrazabilidad.subidaALQ, f_bol_valor(f_obj_columna(l_drw, "chkcomp")), f_int_valor(f_obj_columna(l_drw, "id_equipoDes")), p_int_usuario)
                    Catch ex As Exception
                        l_str_error = ex.Message
                    End Try
                End If
                If l_str_error <> "" Then l_sbd.Append(l_str_error & " - " & f_str_valor(f_obj_escalar("select equipo_serial from equ_equipo where id = @id", "@id", l_int_equipo)) & "<br />")
            Next
            Return l_sbd.ToString()
        End Function
        ' Tarifas de la línea del alquiler (alq_tarifa) desde el texto "ítem|tipo de tarifa|horas incluidas", separadas por "-".
        Private Shared Sub s_registrarTarifasDetalle(ByVal p_int_idDetalle As Integer, ByVal p_str_tarifas As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
            If String.IsNullOrWhiteSpace(p_str_tarifas) Then Return
            For Each l_str_tarifa As String In p_str_tarifas.Split("-"c)
                Dim l_strV() As String = l_str_tarifa.Split("|"c)
                If l_strV.Length = 0 OrElse f_int_valor(l_strV(0)) <= 0 Then Continue For
                If f_int_valor(f_obj_escalar("select count(*) from alq_tarifa where active = 1 and id_detallealquiler = @d and id_itemdocumento = @i", "@d", p_int_idDetalle, "@i", f_int_valor(l_strV(0)))) > 0 Then Continue For
                f_int_ejecutar("insert into alq_tarifa (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_detallealquiler, id_itemdocumento, id_tipotarifa, horasincluidas)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @d, @i, @t, @h)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@d", p_int_idDetalle, "@i", f_int_valor(l_strV(0)),
                               "@t", If(l_strV.Length > 1, f_int_valor(l_strV(1)), 0), "@h", If(l_strV.Length > 2, l_strV(2).Trim(), ""))
            Next
        End Sub
        ' Mueve el equipo del alquiler a la sucursal (y al tercero dado, o al de la sucursal): traza del tipo dado con la orden
        ' de trabajo, el alquiler y el ciclo; la lectura queda como actual si es la más reciente; con p_bol_componentes sus
        ' componentes lo acompañan; con p_int_idEquipoDestino queda montado en él. Devuelve "" o el error.
        Private Shared Function f_str_moverEquipoAlquiler(ByVal p_int_idEquipo As Integer, ByVal p_int_idTercero As Integer, ByVal p_int_idSucursal As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idAlquiler As Integer,
                                                          ByVal p_int_idCiclo As Integer, ByVal p_dat_fecha As Date, ByVal p_dbl_horometro As Double, ByVal p_int_tipo As Integer, ByVal p_bol_componentes As Boolean,
                                                          ByVal p_int_idEquipoDestino As Integer, ByVal p_int_usuario As Integer, Optional ByVal p_str_detalle As String = "") As String
            Dim l_int_tercero As Integer = p_int_idTercero
            If l_int_tercero <= 0 Then l_int_tercero = f_int_valor(f_obj_escalar("select id_tercero from ter_sucursal where id = @s", "@s", p_int_idSucursal))
            Dim l_obj_equipo As New capadatos.samm_datos.equ_equipo(p_int_idEquipo, p_int_usuario)
            Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
            With l_obj_traza
                .a_int_id_tercero = l_int_tercero
                .a_int_id_sucursal = p_int_idSucursal
                .a_int_id_documento = p_int_idOT
                .a_int_id_cicloHorometro = p_int_idCiclo
                .a_dbl_horometro = p_dbl_horometro
                .a_dat_fecha_ff = p_dat_fecha
                .a_int_id_tipoTrazabilidad = p_int_tipo
                .a_str_trazabilidad = If(p_str_detalle, "")
            End With
            Dim l_str_resultado As String = Equipo.f_str_regMovimiento(l_obj_traza, l_obj_equipo, l_obj_equipo.f_str_getUid(), l_obj_equipo.f_str_getEid())
            If l_str_resultado <> "" Then Return l_str_resultado
            f_int_ejecutar("update equ_trazabilidad set id_alquiler = @a, `id_documento.alquiler` = @a where id = @id", "@a", p_int_idAlquiler, "@id", l_obj_traza.a_int_id)
            If p_dbl_horometro > 0 Then
                f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f where id = @id and (ultimaLectura_fh is null or ultimaLectura_fh <= @f)",
                               "@h", p_dbl_horometro, "@f", p_dat_fecha, "@id", p_int_idEquipo)
            End If
            If p_bol_componentes Then
                For Each l_drw As DataRow In Equipo.f_dtt_componentesEquipos(p_int_idEquipo, 0, "id").Rows
                    Dim l_obj_componente As New capadatos.samm_datos.equ_equipo(f_int_valor(l_drw("id")), p_int_usuario)
                    l_str_resultado = Equipo.f_str_registrarMovimientoHaciaSucursalComponente(l_obj_componente, l_int_tercero, p_int_idSucursal, p_int_idOT, p_dat_fecha, "", p_int_usuario, p_int_idAlquiler, 0)
                    If l_str_resultado <> "" Then Return l_str_resultado
                Next
            End If
            If p_int_idEquipoDestino > 0 AndAlso p_int_idEquipoDestino <> p_int_idEquipo Then
                l_str_resultado = Equipo.f_str_registrarMovimientoHaciaEquipo(New capadatos.samm_datos.equ_equipo(p_int_idEquipo, p_int_usuario), p_int_idEquipoDestino, 0, p_int_idOT, p_dat_fecha, "", p_int_usuario, 0, 0)
            End If
            Return l_str_resultado
        End Function
        ' Valor de la columna de la fila; Nothing si la tabla no la tiene.
        Private Shared Function f_obj_columna(ByVal p_drw As DataRow, ByVal p_str_columna As String) As Object
            If Not p_drw.Table.Columns.Contains(p_str_columna) Then Return Nothing
            Return p_drw(p_str_columna)
        End Function
        ' Fecha de la fila: la de la primera columna con fecha válida (posterior a 1900); si ninguna, ahora.
        Private Shared Function f_dat_fechaFila(ByVal p_drw As DataRow, ByVal ParamArray p_strV_columnas() As String) As Date
            For Each l_str As String In p_strV_columnas
                If p_drw.Table.Columns.Contains(l_str) AndAlso Not IsDBNull(p_drw(l_str)) AndAlso IsDate(p_drw(l_str)) AndAlso CDate(p_drw(l_str)).Year > 1900 Then Return CDate(p_drw(l_str))
            Next
            Return Now
        End Function
        ''' <summary>El documento desciende de un alquiler.</summary>
        Public Shared Function f_bol_docHijoALQ(ByVal p_obj_documento As capadatos.samm_datos.doc_documento) As Boolean
            If p_obj_documento Is Nothing OrElse p_obj_documento.a_int_id <= 0 Then Return False
            Dim l_int_padre As Integer = f_int_valor(f_obj_escalar("select id_documento from doc_documento where id = @id", "@id", p_obj_documento.a_int_id))
            Return l_int_padre > 0 AndAlso f_int_alquilerDelDocumento(l_int_padre) > 0
        End Function
        ''' <summary>El equipo de la orden de trabajo está en un alquiler en curso.</summary>
        Public Function f_bol_equipoEstaAlquiler(ByVal p_int_idEquipo As Integer, ByVal p_int_idDocumento As Integer) As Boolean
            Return f_int_obtenerAlquilerActualEquipo(p_int_idEquipo) > 0
        End Function
        ''' <summary>La orden de trabajo tiene trazas de su equipo con alquiler (equ_trazabilidad.id_alquiler).</summary>
        Public Function f_bol_registroTraza(ByVal p_int_idDocumento As Integer) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from equ_trazabilidad where id_documento = @d and active = 1 and coalesce(id_alquiler, 0) > 0", "@d", p_int_idDocumento)) > 0
        End Function
        ''' <summary>
        ''' Valor por horas del periodo de un equipo alquilado: horas usadas = lectura digitada menos la lectura al inicio del
        ''' periodo (la del último pago facturado que termina hasta esa fecha, o la del despacho); se cobran al menos las horas
        ''' incluidas en la tarifa de la línea (alq_tarifa.horasincluidas del ítem), a p_dbl_valorHora cada una.
        ''' </summary>
        Public Function f_dbl_calcularValorHorasIncluida(ByVal p_int_idEquipo As Integer, ByVal p_dbl_valorHora As Double, ByVal p_int_idItemTarifa As Integer, ByVal p_dbl_horometro As Double, ByVal p_dbl_standBy As Double,
                                                         ByVal p_dat_inicio As Date, ByVal p_int_idDetalle As Integer, ByVal p_int_8 As Integer, ByVal p_int_9 As Integer, ByVal p_int_10 As Integer, ByVal p_int_11 As Integer) As Double
            Dim l_obj_inicial As Object = f_obj_escalar("select horometro from equ_detallePagoAlquiler where active = 1 and id_equipo = @e and facturado = 1 and horometro is not null and fechaFin_ff <= @f order by fechaFin_ff desc, id desc",
                                                        "@e", p_int_idEquipo, "@f", p_dat_inicio)
            If l_obj_inicial Is Nothing OrElse IsDBNull(l_obj_inicial) Then l_obj_inicial = f_obj_escalar("select horometro from equ_detalleAlquiler where id = @d", "@d", p_int_idDetalle)
            Dim l_dbl_inicial As Double = If(Miscelanea.EsNumero(l_obj_inicial), CDbl(l_obj_inicial), 0)
            Dim l_dbl_horas As Double = Math.Max(0, p_dbl_horometro - l_dbl_inicial)
            Dim l_obj_incluidas As Object = f_obj_escalar("select horasincluidas from alq_tarifa where active = 1 and id_detallealquiler = @d and id_itemdocumento = @i order by id desc", "@d", p_int_idDetalle, "@i", p_int_idItemTarifa)
            If Miscelanea.EsNumero(l_obj_incluidas) Then l_dbl_horas = Math.Max(l_dbl_horas, CDbl(l_obj_incluidas))
            Return p_dbl_valorHora * l_dbl_horas
        End Function
        ''' <summary>
        ''' Despacha al alquiler los componentes del equipo trasladado (filas id, horometro): cada uno queda con su línea
        ''' despachada y pasa a la sucursal, como en f_afiliarEquipo_alq, con la orden de trabajo. Devuelve la tabla con la
        ''' columna error (vacía si el componente se despachó).
        ''' </summary>
        Public Shared Function f_dtt_alquilerComponentes(ByVal p_dtt_componentes As DataTable, ByVal p_int_idSucursal As Integer, ByVal p_int_idTercero As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_int_idOT As Integer,
                                                         ByVal p_int_usuario As Integer, ByVal p_dat_fecha As Date, ByVal p_bol_8 As Boolean, ByVal p_str_eid As String, ByVal p_str_uid As String) As DataTable
            If p_dtt_componentes Is Nothing Then Return New DataTable
            If Not p_dtt_componentes.Columns.Contains("error") Then p_dtt_componentes.Columns.Add("error")
            Dim l_obj_alquiler As New capadatos.samm_datos.doc_documento_alquiler(p_int_idAlquiler, p_int_usuario)
            For Each l_drw As DataRow In p_dtt_componentes.Rows
                Dim l_dtt As DataTable = f_dtt_equiposDespacho()
                l_dtt.Rows.Add(f_int_valor(l_drw("id")), "", p_int_idSucursal, p_dat_fecha, If(l_drw.Table.Columns.Contains("horometro"), l_drw("horometro"), 0), p_dat_fecha, 0, p_int_idOT, False, 0)
                l_drw("error") = f_str_despacharEquipos(l_dtt, l_obj_alquiler, p_int_idOT, p_int_usuario, p_str_eid, p_str_uid)
            Next
            Return p_dtt_componentes
        End Function
        ' Tabla de equipos a despachar con las columnas de f_afiliarEquipo_alq.
        Private Shared Function f_dtt_equiposDespacho() As DataTable
            Dim l_dtt As New DataTable("alquiler")
            For Each l_str As String In {"id_equipo", "id_itemdocumento", "id_sucursal", "fechaDespacho", "horometro", "ultimaLectura", "id_ciclo", "ot", "chkcomp", "id_equipoDes"}
                l_dtt.Columns.Add(l_str)
            Next
            Return l_dtt
        End Function
        ''' <summary>
        ''' Guarda las tarifas de las líneas del alquiler tal como quedan en la tabla (id, id_detalle, id_tipotarifa,
        ''' id_itemdocumento, horasincluida, cantidadincluida): actualiza las que tienen id, crea las nuevas e inactiva las
        ''' tarifas de las líneas del alquiler que ya no están. Una fila sin tipo de tarifa o sin ítem no se guarda. Devuelve la
        ''' tabla con la columna error (vacía si la fila se guardó).
        ''' </summary>
        Public Shared Function f_dtt_crearTarifas(ByVal p_dtt_tarifas As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As DataTable
            If p_dtt_tarifas Is Nothing Then Return New DataTable
            If Not p_dtt_tarifas.Columns.Contains("error") Then p_dtt_tarifas.Columns.Add("error")
            Dim l_lst_ids As New List(Of Integer)
            For Each l_drw As DataRow In p_dtt_tarifas.Rows
                l_drw("error") = f_str_guardarTarifa(l_drw, "id_detalle", p_int_idAlquiler, p_int_usuario, p_str_eid, p_str_uid)
                If f_int_valor(l_drw("id")) > 0 Then l_lst_ids.Add(f_int_valor(l_drw("id")))
            Next
            f_int_ejecutar("update alq_tarifa set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where active = 1 and id_detallealquiler in (select id from equ_detalleAlquiler where `id_documento.alquiler` = @a)" &
                           If(l_lst_ids.Count > 0, " and id not in (" & String.Join(",", l_lst_ids) & ")", ""), "@ahora", Now, "@u", p_int_usuario, "@a", p_int_idAlquiler)
            Return p_dtt_tarifas
        End Function
        ' Guarda la tarifa de la fila (actualiza si tiene id, si no la crea y deja su id en la fila) para la línea del alquiler
        ' de la columna dada. Devuelve "" o el error.
        Private Shared Function f_str_guardarTarifa(ByVal p_drw As DataRow, ByVal p_str_columnaDetalle As String, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_int_detalle As Integer = f_int_valor(p_drw(p_str_columnaDetalle))
            Dim l_int_tipo As Integer = f_int_valor(p_drw("id_tipotarifa"))
            Dim l_int_item As Integer = f_int_valor(p_drw("id_itemdocumento"))
            If l_int_tipo <= 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "seleccionTipoTarifas")
            If l_int_item <= 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "alqSinTarifa")
            If f_int_valor(f_obj_escalar("select count(*) from equ_detalleAlquiler where id = @d and `id_documento.alquiler` = @a", "@d", l_int_detalle, "@a", p_int_idAlquiler)) = 0 Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "tarifasNoAsignadas")
            End If
            Dim l_int_id As Integer = If(p_drw.Table.Columns.Contains("id"), f_int_valor(p_drw("id")), 0)
            Dim l_str_cantidad As String = If(p_drw.Table.Columns.Contains("cantidadincluida"), f_str_valor(p_drw("cantidadincluida")), "")
            Try
                If l_int_id > 0 Then
                    f_int_ejecutar("update alq_tarifa set id_detallealquiler = @d, id_itemdocumento = @i, id_tipotarifa = @t, horasincluidas = @h, cantidadincluida = @c, active = 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@d", l_int_detalle, "@i", l_int_item, "@t", l_int_tipo, "@h", f_str_valor(p_drw("horasincluida")), "@c", l_str_cantidad, "@ahora", Now, "@u", p_int_usuario, "@id", l_int_id)
                Else
                    l_int_id = Equipo.f_int_insertar("insert into alq_tarifa (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_detallealquiler, id_itemdocumento, id_tipotarifa, horasincluidas, cantidadincluida)" &
                                                     " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @d, @i, @t, @h, @c)",
                                                     "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@d", l_int_detalle, "@i", l_int_item, "@t", l_int_tipo,
                                                     "@h", f_str_valor(p_drw("horasincluida")), "@c", l_str_cantidad)
                    If p_drw.Table.Columns.Contains("id") Then p_drw("id") = l_int_id
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Traslado del equipo del alquiler desde la orden de trabajo: pasa a la sucursal (y a su tercero) con su lectura y una
        ''' traza de devolución si la sucursal es de alquiler (de la empresa) o de subida al alquiler si es del cliente; con
        ''' p_bol_componentes sus componentes lo acompañan; con p_int_idEquipoDestino queda montado en él. Devuelve las filas
        ''' (id_equipo, detalle) de lo que no se pudo mover; vacía si todo se movió.
        ''' </summary>
        Public Shared Function f_dtt_ejecutarTrasladoAlquiler(ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date,
                                                              ByVal p_int_usuario As Integer, ByVal p_obj_horometro As Object, ByVal p_bol_componentes As Boolean, ByVal p_int_idEquipoDestino As Integer, ByVal p_str_motivo As String,
                                                              ByVal p_str_uid As String, ByVal p_str_eid As String) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("id_equipo", GetType(Integer))
            l_dtt.Columns.Add("detalle")
            Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(p_obj_horometro), CDbl(p_obj_horometro), 0)
            Dim l_dat_fecha As Date = If(p_dat_fecha.Year <= 1900, Now, p_dat_fecha)
            Dim l_str_error As String = If(l_dbl_horometro > 0, Equipo.f_str_horometroValido(l_dbl_horometro, p_int_idEquipo, l_dat_fecha), "")
            If l_str_error = "" Then
                Try
                    Dim l_bol_sucursalAlquiler As Boolean = f_bol_valor(f_obj_escalar("select paraAlquiler from ter_sucursal where id = @s", "@s", p_int_idSucursal))
                    l_str_error = f_str_moverEquipoAlquiler(p_int_idEquipo, 0, p_int_idSucursal, p_int_idOT, p_int_idAlquiler, 0, l_dat_fecha, l_dbl_horometro,
                                                            If(l_bol_sucursalAlquiler, CInt(enu_tipoMovimientoALQ.Devolucion), CInt(enu_tipoTrazabilidad.subidaALQ)), p_bol_componentes, p_int_idEquipoDestino, p_int_usuario, p_str_motivo)
                Catch ex As Exception
                    l_str_error = ex.Message
                End Try
            End If
            If l_str_error <> "" Then l_dtt.Rows.Add(p_int_idEquipo, l_str_error)
            Return l_dtt
        End Function
        ''' <summary>
        ''' Valida la devolución de los elementos no serializados (filas id de la línea, fechaDev, cantidadDev, id_bodega): la
        ''' fecha es obligatoria y no anterior al despacho, la bodega es obligatoria y la cantidad debe ser mayor que cero y no
        ''' mayor que lo pendiente por devolver (alquilado menos devuelto). Devuelve la tabla con la columna error.
        ''' </summary>
        Public Shared Function f_dtt_evaluarfechasNOserializados(ByVal p_dtt_detalles As DataTable) As DataTable
            If p_dtt_detalles Is Nothing Then Return New DataTable
            If Not p_dtt_detalles.Columns.Contains("error") Then p_dtt_detalles.Columns.Add("error")
            For Each l_drw As DataRow In p_dtt_detalles.Rows
                Dim l_str_error As String = ""
                Dim l_dtt As DataTable = f_dtt_consultar("select fechaDespacho_ff, coalesce(cantidadalquilada, cantidadSolicitada, 0) as alquilada, coalesce(cantidaddevuelta, 0) as devuelta from equ_detalleAlquiler where id = @id", "@id", f_int_valor(l_drw("id")))
                Dim l_dbl_cantidad As Double = If(Miscelanea.EsNumero(l_drw("cantidadDev")), CDbl(l_drw("cantidadDev")), 0)
                If IsDBNull(l_drw("fechaDev")) OrElse Not IsDate(l_drw("fechaDev")) OrElse CDate(l_drw("fechaDev")).Year <= 1900 Then
                    l_str_error = samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "fechaInvalida")
                ElseIf l_dtt.Rows.Count > 0 AndAlso Not IsDBNull(l_dtt.Rows(0)("fechaDespacho_ff")) AndAlso CDate(l_drw("fechaDev")) < CDate(l_dtt.Rows(0)("fechaDespacho_ff")) Then
                    l_str_error = samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "fechaMenorDespacho")
                ElseIf l_drw.Table.Columns.Contains("id_bodega") AndAlso f_int_valor(l_drw("id_bodega")) <= 0 Then
                    l_str_error = samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "selbodegadevolver")
                ElseIf l_dbl_cantidad <= 0 OrElse (l_dtt.Rows.Count > 0 AndAlso l_dbl_cantidad > f_dbl_numero(l_dtt.Rows(0)("alquilada")) - f_dbl_numero(l_dtt.Rows(0)("devuelta"))) Then
                    l_str_error = samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "cantidadesmalregistradas")
                End If
                l_drw("error") = l_str_error
            Next
            Return p_dtt_detalles
        End Function
        ' Número de un valor de la base (texto o número); 0 si no es un número.
        Private Shared Function f_dbl_numero(ByVal p_obj As Object) As Double
            Return If(Miscelanea.EsNumero(p_obj), CDbl(p_obj), 0)
        End Function
        ''' <summary>
        ''' Facturación del alquiler por equipo: los detalles de pago facturados de los pagos del alquiler, con el equipo, el
        ''' periodo, el valor y el documento en que se facturaron (prefijo-número).
        ''' </summary>
        Public Shared Function f_dtt_facturasAlquilerEquipo(ByVal p_int_idAlquiler As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select dp.id, dp.id_equipo, e.equipo, e.equipo_serial, dp.fechaInicial_ff, dp.fechaFin_ff, dp.valor, dp.valorMulta, dp.id_documento," &
                                   " concat(coalesce(d.prefijo, ''), '-', coalesce(d.documento_numero, '')) as documento from equ_detallePagoAlquiler dp" &
                                   " inner join equ_pagoAlquiler p on p.id = dp.id_pagoAlquiler left join equ_equipo e on e.id = dp.id_equipo left join doc_documento d on d.id = dp.id_documento" &
                                   " where p.`id_documento.alquiler` = @a and p.active = 1 and dp.active = 1 and dp.facturado = 1 order by dp.id_equipo, dp.fechaInicial_ff", "@a", p_int_idAlquiler)
        End Function
        ''' <summary>Componentes montados en el equipo (sin el equipo), con id, equipo y serial.</summary>
        Public Shared Function f_dtt_obtenerComponentes(ByVal p_int_idEquipo As Integer, ByVal p_str_conexion As String) As DataTable
            Return Equipo.f_dtt_componentesEquipos(p_int_idEquipo, 0, "id, equipo, equipo_serial, id_equipo")
        End Function
        ''' <summary>
        ''' Crea las tarifas de las líneas de repuestos afiliadas al alquiler (filas id_itemdocumento, id_detallealquiler,
        ''' id_tipotarifa, horasincluida). Devuelve la tabla con la columna error (vacía si la fila se guardó).
        ''' </summary>
        Public Shared Function f_dtt_registrartarifas(ByVal p_dtt_tarifas As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As DataTable
            If p_dtt_tarifas Is Nothing Then Return New DataTable
            If Not p_dtt_tarifas.Columns.Contains("error") Then p_dtt_tarifas.Columns.Add("error")
            For Each l_drw As DataRow In p_dtt_tarifas.Rows
                l_drw("error") = f_str_guardarTarifa(l_drw, "id_detallealquiler", p_int_idAlquiler, p_int_usuario, p_str_eid, p_str_uid)
            Next
            Return p_dtt_tarifas
        End Function
        ''' <summary>
        ''' Guarda el valor y la lectura de horómetro de cada detalle de pago de la tabla (id, valor, horometro); un detalle ya
        ''' facturado no cambia. Devuelve "" o la clave del mensaje de error (res_mensajes).
        ''' </summary>
        Public Shared Function f_str_actualizarDetallePagoAlquiler(ByVal p_dtt_detalles As DataTable, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            If p_dtt_detalles Is Nothing Then Return ""
            Try
                For Each l_drw As DataRow In p_dtt_detalles.Rows
                    If Not Miscelanea.EsNumero(l_drw("valor")) Then Return "errorGuardar"
                    f_int_ejecutar("update equ_detallePagoAlquiler set valor = @v, horometro = @h, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id and coalesce(facturado, 0) = 0",
                                   "@v", CDbl(l_drw("valor")), "@h", If(Miscelanea.EsNumero(l_drw("horometro")), CObj(CDbl(l_drw("horometro"))), DBNull.Value), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw("id")))
                Next
                Return ""
            Catch ex As Exception
                Return "errorGuardar"
            End Try
        End Function
        ''' <summary>
        ''' Crea el contrato de mantenimiento del alquiler: contrato del cliente del alquiler, con sus fechas (despacho y
        ''' cierre), ligado al alquiler, con sus equipos despachados afiliados (cnt_contratoEquipo). p_int_idContrato queda
        ''' con el contrato. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_crearContrato(ByRef p_int_idContrato As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                Dim l_dtt As DataTable = f_dtt_consultar("select d.id_tercero_cliente, d.fechaSugerida_fh, coalesce(a.fechaFin_ff, d.fechaCierre_ff) as fin, concat(coalesce(d.prefijo, ''), '-', coalesce(d.documento_numero, '')) as documento" &
                                                         " from doc_documento d left join `doc_documento.alquiler` a on a.id = d.id where d.id = @a", "@a", p_int_idAlquiler)
                If l_dtt.Rows.Count = 0 Then Return "Documento no existe: " & p_int_idAlquiler
                Dim l_drw As DataRow = l_dtt.Rows(0)
                p_int_idContrato = Equipo.f_int_insertar("insert into cnt_contrato (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, contrato, `id_documento.alquiler`, id_tercero, fechaInicio_ff, fechaFin_ff)" &
                                                         " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @c, @a, @t, @ini, @fin)",
                                                         "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@c", f_str_valor(l_drw("documento")), "@a", p_int_idAlquiler,
                                                         "@t", f_int_valor(l_drw("id_tercero_cliente")), "@ini", If(IsDBNull(l_drw("fechaSugerida_fh")), CObj(Today), l_drw("fechaSugerida_fh")), "@fin", l_drw("fin"))
                f_int_ejecutar("insert into cnt_contratoEquipo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_contrato, id_equipo, fechaAfiliacion, fecha_ff)" &
                               " select distinct @eid, @uid, 1, @ahora, @ahora, @u, @u, @c, id_equipo, @ahora, fechaDespacho_ff from equ_detalleAlquiler where active = 1 and `id_documento.alquiler` = @a and id_equipo > 0 and estadoalquiler in (@d, @al)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@c", p_int_idContrato, "@a", p_int_idAlquiler,
                               "@d", CInt(enu_estadosAlquiler.Alquilado), "@al", CInt(enu_estadosAlquiler.Alquilado))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Crea la salida de repuestos del alquiler: documento del subtipo dado, hijo del alquiler, con su cliente, la sucursal
        ''' y las observaciones. El id queda en p_obj_salida. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_crearRS(ByVal p_obj_salida As capadatos.samm_datos.doc_documento_salida, ByVal p_int_idAlquiler As Integer, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler,
                                             ByVal p_int_idSucursal As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_observaciones As String, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_salida Is Nothing Then Return ""
            Dim l_int_alquiler As Integer = If(p_obj_alquiler IsNot Nothing AndAlso p_obj_alquiler.a_int_id > 0, p_obj_alquiler.a_int_id, p_int_idAlquiler)
            Try
                Dim l_dtt As DataTable = f_dtt_consultar("select id_tercero_cliente, id_usuario_modifico from doc_documento where id = @a", "@a", l_int_alquiler)
                If l_dtt.Rows.Count = 0 Then Return "Documento no existe: " & l_int_alquiler
                Dim l_int_id As Integer = f_int_crearDocumento(p_int_idSubtipo, l_int_alquiler, f_int_valor(l_dtt.Rows(0)("id_tercero_cliente")), Now, Nothing, 0, "", "doc_documento.salida",
                                                               f_int_valor(l_dtt.Rows(0)("id_usuario_modifico")), p_str_eid, p_str_uid)
                If l_int_id <= 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
                f_int_ejecutar("update `doc_documento.salida` set id_sucursal = @s, observaciones = @o where id = @id", "@s", p_int_idSucursal, "@o", If(p_str_observaciones, ""), "@id", l_int_id)
                p_obj_salida.a_int_id = l_int_id
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Devuelve los equipos del alquiler. Cada fila (id de la línea, id_equipo, id_sucursal de destino, fechaDev, horometro,
        ''' id_ciclo, ot, chkcomp, id_equipoDes): la línea queda devuelta en la fecha, y el equipo pasa a la sucursal (y su
        ''' tercero) con una traza de devolución (con la orden de trabajo de la fila) y su lectura; con chkcomp, sus componentes
        ''' lo acompañan. Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_devolverEquipos(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer,
                                                     ByVal p_str_conexion As String, ByVal p_str_eid2 As String, ByVal p_int_usuario2 As Integer, ByVal p_str_uid2 As String) As String
            If p_dtt_equipos Is Nothing OrElse p_obj_alquiler Is Nothing OrElse p_obj_alquiler.a_int_id <= 0 Then Return ""
            Dim l_sbd As New System.Text.StringBuilder
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                If l_int_equipo <= 0 Then Continue For
                Dim l_dat_fecha As Date = f_dat_fechaFila(l_drw, "fechaDev", "ultimaLectura")
                Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(l_drw("horometro")), CDbl(l_drw("horometro")), 0)
                Dim l_int_detalle As Integer = f_int_valor(l_drw("id"))
                If l_int_detalle <= 0 Then
                    l_int_detalle = f_int_valor(f_obj_escalar("select id from equ_detalleAlquiler where active = 1 and id_equipo = @e and `id_documento.alquiler` = @a and estadoalquiler in (@d, @al) order by id desc",
                                                              "@e", l_int_equipo, "@a", p_obj_alquiler.a_int_id, "@d", CInt(enu_estadosAlquiler.Alquilado), "@al", CInt(enu_estadosAlquiler.Alquilado)))
                End If
                Dim l_str_error As String = ""
                Dim l_obj_despacho As Object = f_obj_escalar("select fechaDespacho_ff from equ_detalleAlquiler where id = @id", "@id", l_int_detalle)
                If l_int_detalle <= 0 Then
                    l_str_error = samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "equipoAlqDevuelto")
                ElseIf l_obj_despacho IsNot Nothing AndAlso Not IsDBNull(l_obj_despacho) AndAlso l_dat_fecha < CDate(l_obj_despacho) Then
                    l_str_error = samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "fechaMenorDespacho")
                ElseIf l_dbl_horometro > 0 Then
                    l_str_error = Equipo.f_str_horometroValido(l_dbl_horometro, l_int_equipo, l_dat_fecha)
                End If
                If l_str_error = "" Then
                    Try
                        f_int_ejecutar("update equ_detalleAlquiler set estadoalquiler = @est, detalleAlquiler_codigo = @cod, fechaDevolucion_ff = @f, fechadevoluciont_ff = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                       "@est", CInt(enu_estadosAlquiler.Devuelto), "@cod", enu_estadosAlquiler.Devuelto.ToString(), "@f", l_dat_fecha, "@ahora", Now, "@u", p_int_usuario, "@id", l_int_detalle)
                        l_str_error = f_str_moverEquipoAlquiler(l_int_equipo, 0, f_int_valor(l_drw("id_sucursal")), f_int_valor(f_obj_columna(l_drw, "ot")), p_obj_alquiler.a_int_id, f_int_valor(f_obj_columna(l_drw, "id_ciclo")), l_dat_fecha, l_dbl_horometro,
                                                                enu_tipoMovimientoALQ.Devolucion, f_bol_valor(f_obj_columna(l_drw, "chkcomp")), f_int_valor(f_obj_columna(l_drw, "id_equipoDes")), p_int_usuario)
                    Catch ex As Exception
                        l_str_error = ex.Message
                    End Try
                End If
                If l_str_error <> "" Then l_sbd.Append(l_str_error & " - " & f_str_valor(f_obj_escalar("select equipo_serial from equ_equipo where id = @id", "@id", l_int_equipo)) & "<br />")
            Next
            Return l_sbd.ToString()
        End Function
        ''' <summary>
        ''' Elimina (inactiva) el pago del alquiler con sus detalles, si ninguno está facturado. Devuelve "" o la clave del
        ''' mensaje (res_mensajes).
        ''' </summary>
        Public Shared Function f_str_eliminarPago(ByVal p_obj_idPago As Object, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            Dim l_int_pago As Integer = f_int_valor(p_obj_idPago)
            If l_int_pago <= 0 Then Return ""
            Try
                If f_int_valor(f_obj_escalar("select count(*) from equ_detallePagoAlquiler where id_pagoAlquiler = @p and active = 1 and facturado = 1", "@p", l_int_pago)) > 0 _
                   OrElse Not String.IsNullOrWhiteSpace(f_str_valor(f_obj_escalar("select numeroFactura from equ_pagoAlquiler where id = @p", "@p", l_int_pago))) Then Return "registroNoEliminado"
                f_int_ejecutar("update equ_detallePagoAlquiler set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_pagoAlquiler = @p", "@ahora", Now, "@u", p_int_usuario, "@p", l_int_pago)
                f_int_ejecutar("update equ_pagoAlquiler set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @p", "@ahora", Now, "@u", p_int_usuario, "@p", l_int_pago)
                Return ""
            Catch ex As Exception
                Return "errorGuardar"
            End Try
        End Function
        ''' <summary>
        ''' Quita las reservas del equipo en el alquiler una vez despachado desde la orden de trabajo: inactiva sus líneas
        ''' reservadas (sin despachar). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_eliminarReservados(ByVal p_int_idEquipo As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer) As String
            Return f_str_eliminarEquipoReservado(p_int_idEquipo, p_int_idAlquiler, False, "", p_int_usuario, "")
        End Function
        ''' <summary>
        ''' Factura un periodo de un elemento no serializado en la preliquidación: el ítem dado (copia del ítem de la tarifa, con
        ''' la cantidad del periodo) se inserta en el documento con el valor unitario dado y la descripción del periodo como
        ''' texto; su superior es p_int_idSuperior si se da. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_insertarNOSerialADocumento(ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento, ByVal p_int_idDocumento As Integer, ByVal p_dbl_valor As Double, ByVal p_str_descripcion As String,
                                                                ByVal p_int_idSuperior As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_item Is Nothing OrElse p_int_idDocumento <= 0 Then Return ""
            With p_obj_item
                .a_int_id = 0
                .a_int_id_documento = p_int_idDocumento
                .a_dbl_valorUnitarioPlaneado = p_dbl_valor
                If Not String.IsNullOrWhiteSpace(p_str_descripcion) Then .a_str_itemDocumento = p_str_descripcion
                .a_int_id_itemDocumento_superior = p_int_idSuperior
            End With
            Return Documento.f_str_guardarItemDocumento(p_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
        End Function
        ''' <summary>
        ''' Tras cambiar el valor por cobrar del pago, reparte el nuevo valor entre sus detalles sin facturar en la proporción
        ''' que tenían respecto al valor original (en partes iguales si el original era 0). Devuelve "" o la clave del mensaje.
        ''' </summary>
        Public Shared Function f_str_recalcularDetallePagos(ByVal p_obj_pago As capadatos.samm_datos.equ_pagoAlquiler, ByVal p_dbl_valorOriginal As Double, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_pago Is Nothing OrElse p_obj_pago.a_int_id <= 0 Then Return ""
            Try
                Dim l_dtt As DataTable = f_dtt_consultar("select id, coalesce(valor, 0) as valor from equ_detallePagoAlquiler where id_pagoAlquiler = @p and active = 1 and coalesce(facturado, 0) = 0", "@p", p_obj_pago.a_int_id)
                If l_dtt.Rows.Count = 0 Then Return ""
                Dim l_dbl_nuevo As Double = p_obj_pago.a_dbl_valorPorCobrar
                For Each l_drw As DataRow In l_dtt.Rows
                    Dim l_dbl_valor As Double = If(p_dbl_valorOriginal <> 0, CDbl(l_drw("valor")) * l_dbl_nuevo / p_dbl_valorOriginal, l_dbl_nuevo / l_dtt.Rows.Count)
                    f_int_ejecutar("update equ_detallePagoAlquiler set valor = @v, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@v", Math.Round(l_dbl_valor, 2), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw("id")))
                Next
                Return ""
            Catch ex As Exception
                Return "errorGuardar"
            End Try
        End Function
        ''' <summary>
        ''' Programa la devolución de los equipos del alquiler sin ejecutarla: cada línea (id, o la despachada del equipo) guarda
        ''' la fecha esperada de devolución (fechaDev) y la lectura informada; el equipo no se mueve. Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_reservaDevolverEquipos(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer,
                                                            ByVal p_str_idOperacion As String, ByVal p_str_eid2 As String, ByVal p_int_usuario2 As Integer, ByVal p_str_uid2 As String) As String
            If p_dtt_equipos Is Nothing OrElse p_obj_alquiler Is Nothing OrElse p_obj_alquiler.a_int_id <= 0 Then Return ""
            Dim l_sbd As New System.Text.StringBuilder
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                Dim l_dat_fecha As Date = f_dat_fechaFila(l_drw, "fechaDev", "ultimaLectura")
                Try
                    Dim l_int_filas As Integer = f_int_ejecutar("update equ_detalleAlquiler set fechadevolucionesperado_ff = @f, fechacompromisodevolucion_ff = @f, fechaModificacion = @ahora, id_usuario_modifico = @u" &
                                                                " where active = 1 and `id_documento.alquiler` = @a and ((@id > 0 and id = @id) or (@id <= 0 and id_equipo = @e and estadoalquiler in (@d, @al)))",
                                                                "@f", l_dat_fecha, "@ahora", Now, "@u", p_int_usuario, "@a", p_obj_alquiler.a_int_id, "@id", f_int_valor(l_drw("id")), "@e", l_int_equipo,
                                                                "@d", CInt(enu_estadosAlquiler.Alquilado), "@al", CInt(enu_estadosAlquiler.Alquilado))
                    If l_int_filas = 0 Then l_sbd.Append(samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "equipoAlqDevuelto") & " - " & l_int_equipo & "<br />")
                Catch ex As Exception
                    l_sbd.Append(ex.Message & "<br />")
                End Try
            Next
            Return l_sbd.ToString()
        End Function
        ''' <summary>
        ''' Reserva los equipos en el alquiler (opción crear reserva): cada fila (id_equipo, id_sucursal, fechaDespacho,
        ''' id_itemdocumento con las tarifas) queda como línea reservada desde la fecha de despacho hasta el fin del alquiler,
        ''' con sus tarifas, si el equipo no choca con otro alquiler. Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_reservarEquipos_alq(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As capadatos.samm_datos.doc_documento_alquiler, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String,
                                                         ByVal p_str_mensajeTarifas As String, ByVal p_str_eid2 As String, ByVal p_int_usuario2 As Integer, ByVal p_str_uid2 As String) As String
            If p_dtt_equipos Is Nothing OrElse p_obj_alquiler Is Nothing OrElse p_obj_alquiler.a_int_id <= 0 Then Return ""
            Dim l_sbd As New System.Text.StringBuilder
            Dim l_obj_configuracion As samcore.IConfiguracion = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion()
            Dim l_obj_fin As Object = f_obj_escalar("select coalesce(a.fechaFin_ff, d.fechaCierre_ff) from doc_documento d left join `doc_documento.alquiler` a on a.id = d.id where d.id = @id", "@id", p_obj_alquiler.a_int_id)
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                If l_int_equipo <= 0 Then Continue For
                Dim l_dat_despacho As Date = f_dat_fechaFila(l_drw, "fechaDespacho", "ultimaLectura")
                Dim l_dat_fin As Date = If(l_obj_fin Is Nothing OrElse IsDBNull(l_obj_fin) OrElse CDate(l_obj_fin) < l_dat_despacho, l_dat_despacho, CDate(l_obj_fin))
                Dim l_str_resultado As String = l_obj_configuracion.f_str_reservarEquipo(p_obj_alquiler.a_int_id, l_int_equipo, f_int_valor(l_drw("id_sucursal")), l_dat_despacho, l_dat_fin, p_int_usuario, p_str_eid)
                If l_str_resultado.StartsWith(samcore.respuesta.correcto.ToString() & "|") Then
                    If l_drw.Table.Columns.Contains("id_itemdocumento") Then
                        Dim l_int_detalle As Integer = f_int_valor(f_obj_escalar("select max(id) from equ_detalleAlquiler where active = 1 and id_equipo = @e and `id_documento.alquiler` = @a", "@e", l_int_equipo, "@a", p_obj_alquiler.a_int_id))
                        s_registrarTarifasDetalle(l_int_detalle, f_str_valor(l_drw("id_itemdocumento")), p_int_usuario, p_str_eid, p_str_uid)
                    End If
                Else
                    l_sbd.Append(l_str_resultado.Substring(l_str_resultado.IndexOf("|"c) + 1) & " - " & f_str_valor(f_obj_escalar("select equipo_serial from equ_equipo where id = @id", "@id", l_int_equipo)) & "<br />")
                End If
            Next
            Return l_sbd.ToString()
        End Function
        ' Alquiler del documento: él mismo si es un alquiler, si no el primer alquiler en la cadena de sus documentos padre.
        Private Shared Function f_int_alquilerDelDocumento(ByVal p_int_idDocumento As Integer) As Integer
            Dim l_lst As New HashSet(Of Integer)
            Dim l_int_actual As Integer = p_int_idDocumento
            While l_int_actual > 0 AndAlso l_lst.Add(l_int_actual)
                Dim l_dtt As DataTable = f_dtt_consultar("select id_tipoDocumento, id_documento from doc_documento where id = @id", "@id", l_int_actual)
                If l_dtt.Rows.Count = 0 Then Exit While
                If f_int_valor(l_dtt.Rows(0)("id_tipoDocumento")) = enu_tipoDocumento.alquiler Then Return l_int_actual
                l_int_actual = f_int_valor(l_dtt.Rows(0)("id_documento"))
            End While
            Return 0
        End Function
    End Class
