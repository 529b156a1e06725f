Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Programación de técnicos: hueco libre automático, cruces y edición (Programacion).</summary>
    Public Class PruebasA_Programacion

        <Fact>
        Public Sub ProgramacionAutomatica_UsaElPrimerHuecoLibreYRespetaElLimite()
            Dim l_int_tecnico As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario) values ('01', 1, @n)", "@n", f_str_nombre("tec"))
            Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, 2)")
            Dim l_dat_dia As New Date(2026, 9, 7, 8, 0, 0)
            ' Ocupado de 8 a 10 y de 11 a 12.
            Assert.Equal("", Programacion.f_dtt_generarProgramacion(l_dat_dia.ToString("yyyy-MM-dd HH:mm"), 2, l_int_ot, l_int_tecnico, 1, 0, ""))
            Assert.Equal("", Programacion.f_dtt_generarProgramacion(l_dat_dia.AddHours(3).ToString("yyyy-MM-dd HH:mm"), 1, l_int_ot, l_int_tecnico, 1, 0, ""))
            ' Otra de 9 a 10 se cruza con la de 8 a 10: devuelve su id.
            Dim l_int_primera As Integer = CInt(f_obj_valor("select id from ort_programacion where id_usuario = @t order by desde_fh", "@t", l_int_tecnico))
            Assert.Equal(l_int_primera.ToString(), Programacion.f_dtt_generarProgramacion(l_dat_dia.AddHours(1).ToString("yyyy-MM-dd HH:mm"), 1, l_int_ot, l_int_tecnico, 1, 0, ""))

            ' 1 hora cabe entre 10 y 11; 2 horas solo desde las 12.
            Assert.Equal("", Programacion.f_str_programacionAutomatica(l_int_tecnico, l_int_ot, 1, l_dat_dia, l_dat_dia.AddHours(10), False, False, False, "01", "", 1))
            Assert.Equal("", Programacion.f_str_programacionAutomatica(l_int_tecnico, l_int_ot, 2, l_dat_dia, l_dat_dia.AddHours(10), False, False, False, "01", "", 1))
            Assert.Equal({8, 10, 11, 12}, f_intV_horasInicio(l_int_tecnico))
            ' Sin hueco antes del límite (las 15): no programa.
            Assert.Equal("cruzaHorarioTecnico", Programacion.f_str_programacionAutomatica(l_int_tecnico, l_int_ot, 2, l_dat_dia, l_dat_dia.AddHours(7), False, False, False, "01", "", 1))
            Assert.Equal(4, f_intV_horasInicio(l_int_tecnico).Length)
        End Sub

        ' Horas de inicio de las programaciones activas del técnico, en orden.
        Private Shared Function f_intV_horasInicio(ByVal p_int_tecnico As Integer) As Integer()
            Dim l_lst As New List(Of Integer)
            Dim l_int_n As Integer = CInt(f_obj_valor("select count(*) from ort_programacion where id_usuario = @t and active = 1", "@t", p_int_tecnico))
            For l_int_i As Integer = 0 To l_int_n - 1
                l_lst.Add(CDate(f_obj_valor("select desde_fh from ort_programacion where id_usuario = @t and active = 1 order by desde_fh limit 1 offset " & l_int_i, "@t", p_int_tecnico)).Hour)
            Next
            Return l_lst.ToArray()
        End Function
        <Fact>
        Public Sub SemanaDeTecnicos_MuestraSusProgramacionesDeLosTiposYUsuariosFiltrados()
            Dim l_int_cargo As Integer = f_int_nuevo("insert into seg_cargo (eid, active, cargo, esTecnico) values ('01', 1, 'técnico', 1)")
            Dim l_int_tecnico As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario, nombre, id_cargo, habilitado) values ('01', 1, @n, @n, @c, 1)", "@n", f_str_nombre("tec"), "@c", l_int_cargo)
            Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, prefijo, documento_numero) values ('01', 1, 2, 'OT', 77)")
            f_int_nuevo("insert into `doc_documento.ot` (id, eid, active, motivoServicio) values (@id, '01', 1, 'cambio de aceite')", "@id", l_int_ot)
            ' Miércoles 16/9/2026 de 9 a 11, de OT (3); y una no disponible (2) el viernes de 8 a 16.
            Dim l_int_prog As Integer = f_int_nuevo("insert into ort_programacion (eid, active, id_usuario, `id_documento.ot`, desde_fh, duracion, id_tipoProgramacion) values ('01', 1, @t, @ot, @f, 2, 3)",
                                                    "@t", l_int_tecnico, "@ot", l_int_ot, "@f", New Date(2026, 9, 16, 9, 0, 0))
            Dim l_int_noDisponible As Integer = f_int_nuevo("insert into ort_programacion (eid, active, id_usuario, desde_fh, duracion, id_tipoProgramacion) values ('01', 1, @t, @f, 8, 2)", "@t", l_int_tecnico, "@f", New Date(2026, 9, 18, 8, 0, 0))
            Dim l_obj As New Programacion()
            Dim l_str_usuario As String = " and id_usuario in (" & l_int_tecnico & ")"

            ' Semana del lunes 14/9, solo de OT: la grilla que lee la pantalla, una fila por hora con 16 celdas (técnico, hora y
            ' hueco + día de lunes a domingo) y nombre, usuario y cargo; el miércoles (celda 7) de 9 a 11 lleva la programación.
            Dim l_dtt As DataTable = l_obj.f_dtt_tecnicosPorSemana(New Date(2026, 9, 17), "01", False, "0,3", "", l_str_usuario)
            Assert.Equal(24, l_dtt.Rows.Count)
            Assert.Equal(19, l_dtt.Columns.Count)
            Assert.Equal("09-00", CStr(l_dtt.Rows(9)("item")))
            Assert.Equal({"", CStr(l_int_prog), CStr(l_int_prog), ""}, {8, 9, 10, 11}.Select(Function(h) l_dtt.Rows(h)(7).ToString()).ToArray())
            Assert.Equal("técnico", CStr(l_dtt.Rows(0)("cargo")))
            Assert.True(IsDBNull(l_dtt.Rows(8)(11)))
            ' Con las no disponibles, el viernes (celda 11) de 8 a 16.
            l_dtt = l_obj.f_dtt_tecnicosPorSemana(New Date(2026, 9, 17), "01", False, "0,2,3", "", l_str_usuario)
            Assert.Equal(CStr(l_int_noDisponible), CStr(l_dtt.Rows(15)(11)))
            Assert.True(IsDBNull(l_dtt.Rows(16)(11)))
            ' El día 17 solo: el técnico aparece sin programación.
            l_dtt = l_obj.f_dtt_tecnicosPorSemana(New Date(2026, 9, 17), "01", True, "0,2,3", "", l_str_usuario)
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.True(IsDBNull(l_dtt.Rows(0)("id")))

            l_dtt = l_obj.f_dtt_infoProgramaciones(New Date(2026, 9, 16), "01", True, "0,3", "select " & l_int_ot, " and T0.id_usuario = " & l_int_tecnico)
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal("cambio de aceite", CStr(l_dtt.Rows(0)("motivoServicio")))
            Assert.Equal(77, CInt(l_dtt.Rows(0)("documento_numero")))
        End Sub
    End Class

End Namespace
