Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Horómetro y movimientos de equipos (Equipo).</summary>
    Public Class PruebasEquipo

        <Fact>
        Public Sub Horometro_NoAceptaLecturaMenorQueLaAnterior_YActualizaElEquipo()
            Dim l_int_modelo As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 1, @n)", "@n", f_str_nombre("m"))
            f_int_nuevo("insert into `cat_catalogo.equipo` (id, eid, active, manejaHorometro) values (@id, '01', 1, 1)", "@id", l_int_modelo)
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, `id_catalogo.equipo`) values ('01', 1, @n, @m)", "@n", f_str_nombre("eq"), "@m", l_int_modelo)
            Assert.True(Equipo.f_bol_manejaHorometro(l_int_modelo))
            Assert.True(Equipo.f_bol_manejaHorometro(l_int_equipo, False))

            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 100.0, New Date(2026, 1, 10), 1, enu_tipoTraza.horometroAction))
            ' Una lectura posterior menor que la anterior no se acepta.
            Assert.NotEqual("", Equipo.f_str_actualizarHorometro(l_int_equipo, 0, 90.0, New Date(2026, 1, 20), 1, enu_tipoTraza.OT_Modificado_reporte, "", 0, 0, 0))
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 0, 150.0, New Date(2026, 1, 20), 1, enu_tipoTraza.OT_Modificado_reporte, "", 0, 0, 0))
            ' Una lectura intermedia, entre dos existentes, sí; pero no cambia la lectura actual del equipo.
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 120.0, New Date(2026, 1, 15), 1, enu_tipoTraza.horometroAction))

            Assert.Equal(150.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(3, CInt(f_obj_valor("select count(*) from equ_trazabilidad where id_equipo = @id and horometro is not null", "@id", l_int_equipo)))
        End Sub

        <Fact>
        Public Sub ListaDeChequeo_ElValorPorDefectoDeUnaPreguntaLlegaConElNombreQueLeeElReporteDelTecnico()
            ' el reporte del técnico elige la opción por defecto de una lista desplegable de pruebaCheckList_atributo
            Dim l_int_prueba As Integer = f_int_nuevo("insert into cat_pruebaCheckList (eid, active, pruebaCheckList) values ('01', 1, @n)", "@n", f_str_nombre("lc"))
            Dim l_int_atributo As Integer = f_int_nuevo("insert into cat_atributo (eid, active, atributo, id_tipoAtributo, id_seccionAtributo) values ('01', 1, @n, 3, 1)", "@n", f_str_nombre("at"))
            f_int_nuevo("insert into cat_pruebaCheckList_atributo (eid, active, id_atributo, id_pruebaCheckList, orden, valorDefecto) values ('01', 1, @a, @p, 1, '7')", "@a", l_int_atributo, "@p", l_int_prueba)

            Dim l_dtt As DataTable = Equipo.f_dtt_variablesChecklist(0, 0, "01", l_int_prueba, False)

            Assert.Equal("7", CStr(l_dtt.Rows(0)("pruebaCheckList_atributo")))
        End Sub

        <Fact>
        Public Sub ListaDeChequeoDelReporte_DevuelveLoGuardadoEnElReporte()
            ' la pestaña de listas del reporte técnico guarda cada valor con su reporte y lo vuelve a leer con él (quinto valor)
            Dim l_int_prueba As Integer = f_int_nuevo("insert into cat_pruebaCheckList (eid, active, pruebaCheckList) values ('01', 1, @n)", "@n", f_str_nombre("lc"))
            Dim l_int_atributo As Integer = f_int_nuevo("insert into cat_atributo (eid, active, atributo, id_tipoAtributo, id_seccionAtributo) values ('01', 1, @n, 2, 1)", "@n", f_str_nombre("at"))
            f_int_nuevo("insert into cat_pruebaCheckList_atributo (eid, active, id_atributo, id_pruebaCheckList, orden) values ('01', 1, @a, @p, 1)", "@a", l_int_atributo, "@p", l_int_prueba)
            Dim l_int_reporte As Integer = f_int_nuevo("insert into ort_reporteTecnico (eid, active, trabajos) values ('01', 1, 'lista')")
            f_int_nuevo("insert into equ_equipoAtributo (eid, active, id_atributo, id_equipo, `id_documento.ot`, id_pruebaCheckList, id_reporteTecnico, equipoAtributo, fecha_ff) values ('01', 1, @a, 0, 0, @p, @r, '120 psi', now())",
                        "@a", l_int_atributo, "@p", l_int_prueba, "@r", l_int_reporte)

            Dim l_dtt As DataTable = Equipo.f_dtt_variablesChecklistEquipo(0, 0, "01", l_int_prueba, l_int_reporte)

            Assert.Equal("120 psi", CStr(l_dtt.Rows(0)("valor")))
        End Sub

        <Fact>
        Public Sub MovimientoHaciaSucursal_DejaElEquipoEnLaSucursal()
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, id_sucursal, id_tercero) values ('01', 1, @n, 0, 0)", "@n", f_str_nombre("eq"))
            Dim l_int_tercero As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            Dim l_int_sucursal As Integer = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, @n, @t)", "@n", f_str_nombre("s"), "@t", l_int_tercero)

            Assert.Equal("", Equipo.f_str_registrarMovimientoHaciaSucursal(New capadatos.samm_datos.equ_equipo(l_int_equipo, 1), l_int_tercero, l_int_sucursal, 0, New Date(2026, 1, 5), "instalación", 1, 0, 0, 0))

            Assert.Equal(l_int_sucursal, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(l_int_tercero, CInt(f_obj_valor("select id_tercero from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(CInt(enu_tipoTrazabilidad.instalación), CInt(f_obj_valor("select id_tipoTrazabilidad from equ_trazabilidad where id_equipo = @id", "@id", l_int_equipo)))
        End Sub
    End Class

End Namespace
