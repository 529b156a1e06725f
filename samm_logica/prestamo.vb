    Public Class prestamo
        ''' <summary>Equipos (herramientas) del préstamo con su devolución, con los nombres de columna que titula la grilla.</summary>
        Public Function f_dttHerramientas(ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select pe.id, pe.id_equipo, e.equipo as equ_equipo_equipo, e.equipo_serial as equ_equipo_equipo_serial, pe.fechadevolucion_ff as equ_prestamo_equipo_fechadevolucion_ff" &
                                   " from equ_prestamo_equipo pe left join equ_equipo e on e.id = pe.id_equipo" &
                                   " where pe.id_prestamo = @p and pe.active = 1 order by e.equipo", "@p", m_int_idPrestamo)
        End Function
        ''' <summary>
        ''' Presta las herramientas (equipos) del préstamo al tercero: cada equipo de la tabla (id, horometro) pasa a la
        ''' sucursal del tercero con una traza del préstamo en su fecha y la lectura dada, y su línea del préstamo queda sin
        ''' devolución (fecha vacía 1900-01-01, la que la ventana de devolución compara). Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_prestar(ByVal p_obj_prestamo As capadatos.samm_datos.equ_prestamo, ByVal p_int_idTercero As Integer, ByVal p_int_idSucursal As Integer, ByVal p_dtt_horometros As DataTable,
                                             ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_prestamo Is Nothing OrElse p_obj_prestamo.a_int_id <= 0 OrElse p_dtt_horometros Is Nothing Then Return ""
            Dim l_sbd As New System.Text.StringBuilder
            Dim l_dat_fecha As Date = If(p_obj_prestamo.a_dat_fechaPrestamo_ff.Year > 1900, p_obj_prestamo.a_dat_fechaPrestamo_ff, Now)
            For Each l_drw As DataRow In p_dtt_horometros.Rows
                Dim l_str_error As String = f_str_moverPrestamo(p_obj_prestamo.a_int_id, f_int_valor(l_drw("id")), p_int_idTercero, p_int_idSucursal, l_dat_fecha, l_drw("horometro"), p_int_usuario)
                If l_str_error = "" Then
                    f_int_ejecutar("update equ_prestamo_equipo set fechadevolucion_ff = '1900-01-01', fechadevolucion_fh = '1900-01-01', fechaModificacion = @ahora, id_usuario_modifico = @u where id_prestamo = @p and id_equipo = @e and active = 1",
                                   "@ahora", Now, "@u", p_int_usuario, "@p", p_obj_prestamo.a_int_id, "@e", f_int_valor(l_drw("id")))
                Else
                    l_sbd.Append(l_str_error & "<br />")
                End If
            Next
            Return l_sbd.ToString()
        End Function
        ''' <summary>
        ''' Mueve la herramienta del préstamo a la sucursal (y al tercero dado, o al de la sucursal) con una traza del préstamo
        ''' y la lectura dada, que queda como actual si es la más reciente. Devuelve "" o el error.
        ''' </summary>
        Friend Shared Function f_str_moverPrestamo(ByVal p_int_idPrestamo As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_idTercero As Integer, ByVal p_int_idSucursal As Integer, ByVal p_dat_fecha As Date,
                                                   ByVal p_obj_horometro As Object, ByVal p_int_usuario As Integer) As String
            If p_int_idEquipo <= 0 Then Return ""
            Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(p_obj_horometro), CDbl(p_obj_horometro), 0)
            If l_dbl_horometro > 0 Then
                Dim l_str_error As String = Equipo.f_str_horometroValido(l_dbl_horometro, p_int_idEquipo, p_dat_fecha)
                If l_str_error <> "" Then Return l_str_error
            End If
            Dim l_int_tercero As Integer = p_int_idTercero
            If l_int_tercero <= 0 Then l_int_tercero = f_int_valor(f_obj_escalar("select id_tercero from ter_sucursal where id = @s", "@s", p_int_idSucursal))
            Dim l_obj_equipo As New capadatos.samm_datos.equ_equipo(p_int_idEquipo, p_int_usuario)
            Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
            With l_obj_traza
                .a_int_id_tercero = l_int_tercero
                .a_int_id_sucursal = p_int_idSucursal
                .a_dbl_horometro = l_dbl_horometro
                .a_dat_fecha_ff = p_dat_fecha
                .a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.instalación
                .a_str_trazabilidad = f_str_valor(f_obj_escalar("select prestamo from equ_prestamo where id = @p", "@p", p_int_idPrestamo))
            End With
            Dim l_str_resultado As String = Equipo.f_str_regMovimiento(l_obj_traza, l_obj_equipo, l_obj_equipo.f_str_getUid(), l_obj_equipo.f_str_getEid())
            If l_str_resultado <> "" Then Return l_str_resultado
            f_int_ejecutar("update equ_trazabilidad set id_prestamo = @p where id = @id", "@p", p_int_idPrestamo, "@id", l_obj_traza.a_int_id)
            If l_dbl_horometro > 0 Then
                f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f where id = @id and (ultimaLectura_fh is null or ultimaLectura_fh <= @f)", "@h", l_dbl_horometro, "@f", p_dat_fecha, "@id", p_int_idEquipo)
            End If
            Return ""
        End Function
        Private ReadOnly m_int_idPrestamo As Integer
        ''' <summary>Préstamo de herramientas (equ_prestamo) con el id dado.</summary>
        Public Sub New(ByVal p_int_idPrestamo As Integer)
            m_int_idPrestamo = p_int_idPrestamo
        End Sub
    End Class
