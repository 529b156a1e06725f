Imports System.Data.Common

' Miembros propios de seguridad, programación, gastos y reportes (fuera del patrón de tabla).
Namespace samm_datos

    Partial Public Class seg_usuario

        ''' <summary>Cambia la empresa (eid) del usuario.</summary>
        Public Function f_str_actualizarEID(p_str_eid As String) As String
            If a_int_id = 0 Then Return "No existe el registro que se quiere actualizar"
            Try
                f_int_ejecutarParametros(Nothing, "UPDATE seg_usuario SET eid=@p_eid, fechaModificacion=NOW(), id_usuario_modifico=@p_u WHERE id=@p_id",
                                         "@p_eid", If(p_str_eid, ""), "@p_u", a_int_usuarioAuditoria, "@p_id", a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Clave del texto de una columna de seg_usuario (tabla_columna, como las claves de res_metadata).</summary>
        Public Function f_str_nombreColumna(p_obj_columna As Object) As String
            Return "seg_usuario_" & p_obj_columna.ToString()
        End Function

    End Class

    Partial Public Class seg_perfil
        ''' <summary>Funcionalidades asignadas al perfil (activas e inactivas), con las columnas de la funcionalidad.</summary>
        Public Function f_dtt_perfil_funcionalidades() As DataTable
            Return f_dtt_consultar("view_seg_perfil_funcionalidad", "id_perfil=" & a_int_id, "id_funcionalidad", "", "")
        End Function
    End Class

    Partial Public Class seg_sesion
        ''' <summary>Minutos desde que empezó la sesión, más los minutos dados.</summary>
        Public Function f_int_diferenciaMinutos(p_int_minutos As Integer) As Integer
            Dim l_obj As Object = f_obj_escalar("SELECT fechaCreacion FROM seg_sesion WHERE id=@p_id", a_int_id)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Return p_int_minutos
            Return CInt(Math.Floor((Now - CDate(l_obj)).TotalMinutes)) + p_int_minutos
        End Function
    End Class

    Partial Public Class seg_usuario_catalogo_equipo

        ''' <summary>Competencias del usuario en los modelos de la familia: una fila por par (modelo, tipo de servicio) de la matriz.</summary>
        Public Function f_str_actualizarXusuarioXtipoServicio(p_intM_pares As Integer(,), p_int_idUsuario As Integer, p_int_idFamilia As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_usuario", p_int_idUsuario, New String() {"id_catalogo.equipo", "id_tipoServicio"}, f_lst_filas2(p_intM_pares), p_str_eid, p_str_uid,
                                            " AND [id_catalogo.equipo] IN (SELECT id FROM cat_catalogo WHERE id_familia=@p_familia)", New Object() {"@p_familia", p_int_idFamilia})
        End Function

        ''' <summary>Técnicos competentes en el modelo: una fila por par (usuario, tipo de servicio) de la matriz.</summary>
        Public Function f_str_actualizarXequipoXtipoServicio(p_intM_pares As Integer(,), p_int_idModelo As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_catalogo.equipo", p_int_idModelo, New String() {"id_usuario", "id_tipoServicio"}, f_lst_filas2(p_intM_pares), p_str_eid, p_str_uid)
        End Function

    End Class

    Partial Public Class ort_programacion

        ''' <summary>Programaciones del técnico (0 = todos) entre dos fechas: id_programacion, id_ot, desde_fh y un resumen de la OT.</summary>
        Public Shared Function f_dtt_bandejaServiciosBloqueHome(p_int_idUsuario As Integer, p_str_eid As String, p_int_tipo As Integer, p_dat_desde As Date, p_dat_hasta As Date) As DataTable
            Return f_dtt_consultaParametros("SELECT p.id AS id_programacion, p.[id_documento.ot] AS id_ot, p.desde_fh, p.duracion, " &
                                            "CONCAT(COALESCE(d.prefijo,''), '-', COALESCE(d.documento_numero,0), ' ', COALESCE(t.tercero,''), ' ', COALESCE(p.programacion,'')) AS resumen " &
                                            "FROM ort_programacion p LEFT JOIN doc_documento d ON d.id=p.[id_documento.ot] LEFT JOIN ter_tercero t ON t.id=d.id_tercero_cliente " &
                                            "WHERE p.active=1 AND (@p_u=0 OR p.id_usuario=@p_u) AND (@p_tipo=0 OR p.id_tipoProgramacion=@p_tipo) AND p.desde_fh>=@p_desde AND p.desde_fh<@p_hasta" &
                                            If(String.IsNullOrEmpty(p_str_eid), "", " AND p.eid=@p_eid") & " ORDER BY p.desde_fh",
                                            "@p_u", p_int_idUsuario, "@p_tipo", p_int_tipo, "@p_desde", p_dat_desde, "@p_hasta", p_dat_hasta, "@p_eid", If(p_str_eid, ""))
        End Function

        ''' <summary>Programaciones que cumplen el filtro, con su fin (hasta_fh = desde_fh + duracion en horas).</summary>
        Public Shared Function f_dtt_infoProgramaciones(p_str_filtro As String, p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar(str_vista, p_str_filtro, "desde_fh", "", p_str_eid)
            ' La vista ya trae hasta_fh (desde_fh + duración).
            If l_dtt.Columns.Contains("hasta_fh") Then Return l_dtt
            l_dtt.Columns.Add("hasta_fh", GetType(Date))
            For Each l_dtr As DataRow In l_dtt.Rows
                If Not IsDBNull(l_dtr("desde_fh")) Then l_dtr("hasta_fh") = CDate(l_dtr("desde_fh")).AddHours(If(IsDBNull(l_dtr("duracion")), 0, CDbl(l_dtr("duracion"))))
            Next
            Return l_dtt
        End Function

        ''' <summary>Usuario (login) que hizo el último cambio de la programación.</summary>
        Public Function f_str_usuarioModifico() As String
            Dim l_obj As Object = f_obj_escalar("SELECT usuario FROM seg_usuario WHERE id=@p_id", a_int_idUsuarioModificoRegistro)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Return ""
            Return CStr(l_obj)
        End Function

    End Class

    Partial Public Class ort_tipoProgramacion_motivoCancelacion

        ''' <summary>Motivos de cancelación activos de un tipo de programación.</summary>
        Public Shared Function f_dtt_obtenerXTipoProgramacion(p_obj_idTipo As Object, p_str_eid As String) As DataTable
            Return f_dtt_consultar(str_vista, "active=1 and id_tipoProgramacion=" & CInt(p_obj_idTipo), "id_motivoCancelacion", "", p_str_eid)
        End Function

        ''' <summary>Tipos de programación activos de un motivo de cancelación.</summary>
        Public Shared Function f_dtt_obtenerXMotivoCancelacion(p_int_idMotivo As Integer, p_str_eid As String) As DataTable
            Return f_dtt_consultar(str_vista, "active=1 and id_motivoCancelacion=" & p_int_idMotivo, "id_tipoProgramacion", "", p_str_eid)
        End Function

        ''' <summary>Asocia el motivo a los tipos de programación 1 a 6 marcados (disponible, no disponible, OT asignada, ...).</summary>
        Public Shared Function f_str_asociarTiposProgramacion(p_int_idMotivo As Integer, p_bol_tipo1 As Boolean, p_bol_tipo2 As Boolean, p_bol_tipo3 As Boolean, p_bol_tipo4 As Boolean, p_bol_tipo5 As Boolean, p_bol_tipo6 As Boolean,
                                                              p_int_usuario As Integer, p_str_eid As String, p_str_uid As String) As String
            Dim l_lst As New List(Of Object())
            Dim l_bolV() As Boolean = {p_bol_tipo1, p_bol_tipo2, p_bol_tipo3, p_bol_tipo4, p_bol_tipo5, p_bol_tipo6}
            For l_int_i As Integer = 0 To l_bolV.Length - 1
                If l_bolV(l_int_i) Then l_lst.Add(New Object() {l_int_i + 1})
            Next
            Return New ort_tipoProgramacion_motivoCancelacion(p_int_usuario).f_str_reemplazarRelacion("id_motivoCancelacion", p_int_idMotivo, New String() {"id_tipoProgramacion"}, l_lst, p_str_eid, p_str_uid)
        End Function

    End Class

    Partial Public Class gas_gasto

        ''' <summary>Detalles activos del gasto (más el filtro dado).</summary>
        Public Function f_dtt_detalleGastos(p_str_filtro As String) As DataTable
            Return f_dtt_consultar("view_gas_detalleGasto", "active=1 and id_gasto=" & a_int_id & If(String.IsNullOrWhiteSpace(p_str_filtro), "", " and " & p_str_filtro), "fecha_ff", "", "")
        End Function

        ''' <summary>Quita la legalización del gasto y de sus detalles.</summary>
        Public Function f_str_deslegalizar(p_str_idGasto As String, Optional p_trx As DbTransaction = Nothing) As String
            Try
                f_int_ejecutarParametros(p_trx, "UPDATE gas_gasto SET legalizado=0, fechaModificacion=NOW(), id_usuario_modifico=@p_u WHERE id=@p_id", "@p_u", a_int_usuarioAuditoria, "@p_id", CInt(p_str_idGasto))
                f_int_ejecutarParametros(p_trx, "UPDATE gas_detalleGasto SET legalizado=0, fechaModificacion=NOW(), id_usuario_modifico=@p_u WHERE id_gasto=@p_id", "@p_u", a_int_usuarioAuditoria, "@p_id", CInt(p_str_idGasto))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

    End Class

    Partial Public Class geo_ubicacion
        ''' <summary>Última ubicación registrada de cada técnico (usuario, latitud, longitud, fecha).</summary>
        Public Shared Function f_dtt_obtenerUltimaUbicacionTecnicos(p_int_usuario As Integer, p_str_eid As String) As DataTable
            Return f_dtt_consultaParametros("SELECT g.id_usuario, u.usuario, g.latitud, g.longitud, g.georreferencia, g.fecha_fh FROM geo_ubicacion g " &
                                            "INNER JOIN (SELECT id_usuario, MAX(id) AS id FROM geo_ubicacion WHERE active=1 GROUP BY id_usuario) m ON m.id=g.id " &
                                            "LEFT JOIN seg_usuario u ON u.id=g.id_usuario" & If(String.IsNullOrEmpty(p_str_eid), "", " WHERE g.eid=@p_eid") & " ORDER BY u.usuario", "@p_eid", If(p_str_eid, ""))
        End Function
    End Class

    Partial Public Class rep_campoReporte

        Private m_obj_valor As Object

        ''' <summary>Valor del campo elegido en el filtro del reporte.</summary>
        Public ReadOnly Property getA_str_valor As Object
            Get
                Return m_obj_valor
            End Get
        End Property

        Public Sub setA_str_valor(p_obj_valor As Object)
            m_obj_valor = p_obj_valor
        End Sub

    End Class

    Partial Public Class rep_reporte
        ''' <summary>Ejecuta la rutina de origen de datos del reporte con los parámetros dados; deja sus filas en p_dtt_resultado. Devuelve "" o el error.</summary>
        Public Shared Function f_str_ejecutarOrigen(ByRef p_dtt_resultado As DataTable, p_obj_origen As Object, p_arl_parametros As ArrayList, p_obj_duracion As Object) As String
            Try
                Dim l_objV() As Object = If(p_arl_parametros Is Nothing, New Object() {}, p_arl_parametros.ToArray())
                p_dtt_resultado = f_dtt_ejecutarRutina(CStr(p_obj_origen), l_objV)
                If p_dtt_resultado Is Nothing Then Return "No existe el origen de datos " & CStr(p_obj_origen)
                Return ""
            Catch ex As Exception
                p_dtt_resultado = Nothing
                Return ex.Message
            End Try
        End Function
    End Class

End Namespace
