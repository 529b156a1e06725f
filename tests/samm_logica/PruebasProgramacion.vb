Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Cruce de horarios de las programaciones de un técnico (Programacion).</summary>
    Public Class PruebasProgramacion

        <Fact>
        Public Sub ProgramacionQueSeCruza_DevuelveLaOtra()
            Dim l_int_tecnico As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario) values ('01', 1, @n)", "@n", f_str_nombre("tec"))
            Dim l_int_existente As Integer = f_int_nuevo("insert into ort_programacion (eid, active, id_usuario, id_tipoProgramacion, desde_fh, duracion) values ('01', 1, @u, @t, @d, 2)",
                                                         "@u", l_int_tecnico, "@t", CInt(enu_tipoProgramacion.programado), "@d", New Date(2026, 4, 6, 8, 0, 0))
            Dim l_obj_nueva As New capadatos.samm_datos.ort_programacion(1)
            l_obj_nueva.a_int_id_usuario = l_int_tecnico
            l_obj_nueva.a_dbl_duracion = 1
            Dim l_str_tipos As String = CInt(enu_tipoProgramacion.no_disponible) & "," & CInt(enu_tipoProgramacion.programado)

            l_obj_nueva.a_dat_desde_fh = New Date(2026, 4, 6, 9, 30, 0)
            Assert.Equal(l_int_existente, Programacion.f_int_validarHorario(l_obj_nueva, l_str_tipos, "01", False))
            ' Termina justo cuando empieza la otra: no se cruza.
            l_obj_nueva.a_dat_desde_fh = New Date(2026, 4, 6, 7, 0, 0)
            Assert.Equal(0, Programacion.f_int_validarHorario(l_obj_nueva, l_str_tipos, "01", False))
            ' Un tipo que no está en la lista no cuenta.
            l_obj_nueva.a_dat_desde_fh = New Date(2026, 4, 6, 9, 0, 0)
            Assert.Equal(0, Programacion.f_int_validarHorario(l_obj_nueva, CStr(CInt(enu_tipoProgramacion.no_disponible)), "01", False))
        End Sub

        ''' <summary>
        ''' La programación automática de una OT queda con el tipo "OT asignada" (3), el de las programaciones de OT que leen
        ''' el calendario (enlace al reporte con la OT) y el reporte del técnico (sus técnicos del día en la OT).
        ''' </summary>
        <Fact>
        Public Sub ProgramacionAutomatica_QuedaComoOTAsignada()
            Dim l_int_tecnico As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario) values ('01', 1, @n)", "@n", f_str_nombre("tec"))
            Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, 2)")
            Dim l_dat_desde As New Date(2026, 4, 7, 8, 0, 0)
            Assert.Equal("", Programacion.f_str_programacionAutomatica(l_int_tecnico, l_int_ot, 2, l_dat_desde, l_dat_desde.AddDays(1), False, False, False, "01", "", 1))
            Assert.Equal(3, CInt(f_obj_valor("select id_tipoProgramacion from ort_programacion where `id_documento.ot` = @ot and id_usuario = @t", "@ot", l_int_ot, "@t", l_int_tecnico)))
        End Sub
    End Class

End Namespace
