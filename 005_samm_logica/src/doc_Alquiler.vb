    Public Class doc_Alquiler
        Public Enum enu_estadoEquipo
            [Despachado] = 1
            [Entregado] = 2
        End Enum
        ''' <summary>Estados de un detalle de alquiler (equ_detalleAlquiler.estadoalquiler).</summary>
        Public Enum enum_equ_estadoalquiler
            Reservado = 0
            Alquilado = 2
            Devuelto = 4
            ReservaPerdida = 13
        End Enum
        Public Shared Function f_int_crearPRE(p_obj_1 As capadatos.samm_datos.doc_documento_alquiler, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As Integer
            Throw New NotImplementedException("f_int_crearPRE: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' Alquiler en curso del equipo: el documento de su detalle de alquiler activo despachado, alquilado o activo
        ''' (equ_detalleAlquiler.estadoalquiler); 0 si no está alquilado.
        ''' </summary>
        Public Function f_int_obtenerAlquilerActualEquipo(ByVal p_int_idEquipo As Integer) As Integer
            If p_int_idEquipo <= 0 Then Return 0
            Return f_int_valor(f_obj_escalar("select `id_documento.alquiler` from equ_detalleAlquiler where active = 1 and id_equipo = @e and estadoalquiler in (@d, @a, @c) order by id desc",
                                             "@e", p_int_idEquipo, "@d", CInt(enu_estadosAlquiler.Despachado), "@a", CInt(enu_estadosAlquiler.Alquilado), "@c", CInt(enu_estadosAlquiler.Activo)))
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
        Public Function f_dbl_obtenerSaldohistorico(p_dat_1 As Date, p_int_2 As Integer, p_obj_3 As Object, p_int_4 As Integer, p_int_5 As Integer) As Double
            Throw New NotImplementedException("f_dbl_obtenerSaldohistorico: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El alquiler al que pertenece el documento (una fila con id), o ninguna fila si no pertenece a un alquiler.</summary>
        Public Shared Function f_dtt_docsEnAlquiler(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select id, documento_numero, prefijo from doc_documento where id = @id", "@id", f_int_alquilerDelDocumento(p_int_idDocumento))
        End Function
        Public Shared Function f_str_crearOT_alquiler(p_obj_1 As capadatos.samm_datos.doc_documento_ot, p_obj_2 As capadatos.samm_datos.doc_documento_alquiler, p_dat_3 As Date, p_str_4 As String, p_str_5 As String, p_str_6 As String, p_obj_7 As Object, p_obj_8 As Object, p_bol_9 As Boolean) As String
            Throw New NotImplementedException("f_str_crearOT_alquiler: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_validaralquileres(p_dtt_1 As DataTable, p_int_2 As Integer, p_str_3 As String) As String
            Throw New NotImplementedException("f_str_validaralquileres: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_afiliarEquipo(p_dtt_1 As DataTable, p_obj_2 As capadatos.samm_datos.doc_documento_alquiler, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_str_6 As String, p_str_7 As String, p_int_8 As Integer, p_str_9 As String) As String
            Throw New NotImplementedException("f_afiliarEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_afiliarEquipo_alq(p_dtt_1 As DataTable, p_obj_2 As capadatos.samm_datos.doc_documento_alquiler, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_str_6 As String, p_str_7 As String, p_int_8 As Integer, p_str_9 As String) As String
            Throw New NotImplementedException("f_afiliarEquipo_alq: no está implementada en esta versión de samm_logica.")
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
        Public Function f_dbl_calcularValorHorasIncluida(p_int_1 As Integer, p_dbl_2 As Double, p_int_3 As Integer, p_dbl_4 As Double, p_dbl_5 As Double, p_dat_6 As Date, p_int_7 As Integer, p_int_8 As Integer, p_int_9 As Integer, p_int_10 As Integer, p_int_11 As Integer) As Double
            Throw New NotImplementedException("f_dbl_calcularValorHorasIncluida: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_alquilerComponentes(p_dtt_1 As DataTable, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_int_5 As Integer, p_int_6 As Integer, p_dat_7 As Date, p_bol_8 As Boolean, p_str_9 As String, p_str_10 As String) As DataTable
            Throw New NotImplementedException("f_dtt_alquilerComponentes: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_crearTarifas(p_dtt_1 As DataTable, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As DataTable
            Throw New NotImplementedException("f_dtt_crearTarifas: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_ejecutarTrasladoAlquiler(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_dat_5 As Date, p_int_6 As Integer, p_obj_7 As Object, p_bol_8 As Boolean, p_int_9 As Integer, p_str_10 As String, p_str_11 As String, p_str_12 As String) As DataTable
            Throw New NotImplementedException("f_dtt_ejecutarTrasladoAlquiler: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_evaluarfechasNOserializados(p_dtt_1 As DataTable) As DataTable
            Throw New NotImplementedException("f_dtt_evaluarfechasNOserializados: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_facturasAlquilerEquipo(p_int_1 As Integer, p_str_2 As String) As DataTable
            Throw New NotImplementedException("f_dtt_facturasAlquilerEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Componentes montados en el equipo (sin el equipo), con id, equipo y serial.</summary>
        Public Shared Function f_dtt_obtenerComponentes(ByVal p_int_idEquipo As Integer, ByVal p_str_conexion As String) As DataTable
            Return Equipo.f_dtt_componentesEquipos(p_int_idEquipo, 0, "id, equipo, equipo_serial, id_equipo")
        End Function
        Public Shared Function f_dtt_registrartarifas(p_dtt_1 As DataTable, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As DataTable
            Throw New NotImplementedException("f_dtt_registrartarifas: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_actualizarDetallePagoAlquiler(p_dtt_1 As DataTable, p_str_2 As String, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_actualizarDetallePagoAlquiler: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_crearContrato(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_crearContrato: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_crearRS(p_obj_1 As capadatos.samm_datos.doc_documento_salida, p_int_2 As Integer, p_obj_3 As capadatos.samm_datos.doc_documento_alquiler, p_int_4 As Integer, p_int_5 As Integer, p_str_6 As String, p_str_7 As String, p_str_8 As String) As String
            Throw New NotImplementedException("f_str_crearRS: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_devolverEquipos(p_dtt_1 As DataTable, p_obj_2 As capadatos.samm_datos.doc_documento_alquiler, p_str_3 As String, p_str_4 As String, p_int_5 As Integer, p_str_6 As String, p_str_7 As String, p_int_8 As Integer, p_str_9 As String) As String
            Throw New NotImplementedException("f_str_devolverEquipos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_eliminarPago(p_obj_1 As Object, p_str_2 As String, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_eliminarPago: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_eliminarReservados(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_eliminarReservados: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_insertarNOSerialADocumento(p_obj_1 As capadatos.samm_datos.doc_itemDocumento, p_int_2 As Integer, p_dbl_3 As Double, p_str_4 As String, p_int_5 As Integer, p_int_6 As Integer, p_str_7 As String, p_str_8 As String) As String
            Throw New NotImplementedException("f_str_insertarNOSerialADocumento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_recalcularDetallePagos(p_obj_1 As capadatos.samm_datos.equ_pagoAlquiler, p_dbl_2 As Double, p_str_3 As String, p_str_4 As String, p_int_5 As Integer) As String
            Throw New NotImplementedException("f_str_recalcularDetallePagos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_reservaDevolverEquipos(p_dtt_1 As DataTable, p_obj_2 As capadatos.samm_datos.doc_documento_alquiler, p_str_3 As String, p_str_4 As String, p_int_5 As Integer, p_str_6 As String, p_str_7 As String, p_int_8 As Integer, p_str_9 As String) As String
            Throw New NotImplementedException("f_str_reservaDevolverEquipos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_reservarEquipos_alq(p_dtt_1 As DataTable, p_obj_2 As capadatos.samm_datos.doc_documento_alquiler, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_str_6 As String, p_str_7 As String, p_int_8 As Integer, p_str_9 As String) As String
            Throw New NotImplementedException("f_str_reservarEquipos_alq: no está implementada en esta versión de samm_logica.")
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
