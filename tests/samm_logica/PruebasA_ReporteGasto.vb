Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Reportes técnicos (horas llevadas a la OT, cruces de técnicos) y gastos llevados a las OT (Reporte, Gasto).</summary>
    Public Class PruebasA_ReporteGasto

        Private Function f_int_ot() As Integer
            Return f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, 2)")
        End Function

        Private Function f_int_tecnico() As Integer
            Return f_int_nuevo("insert into seg_usuario (eid, active, usuario, nombre) values ('01', 1, @n, @n)", "@n", f_str_nombre("tec"))
        End Function

        Private Function f_dbl_ejecutado(ByVal p_int_ot As Integer, ByVal p_int_catalogo As Integer) As Double
            Return CDbl(f_obj_valor("select sum(cantidadEjecutado) from doc_itemDocumento where id_documento = @d and id_catalogo = @c and active = 1", "@d", p_int_ot, "@c", p_int_catalogo))
        End Function

        <Fact>
        Public Sub CrearReporte_LlevaLasHorasALaOTYGuardarTiemposLasAjusta()
            Dim l_int_ot As Integer = f_int_ot()
            Dim l_int_a1 As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo, precioVenta) values ('01', 1, 'revisión', 3, 30)")
            Dim l_int_a2 As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo, precioVenta) values ('01', 1, 'ajuste', 3, 30)")
            f_int_nuevo("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, itemDocumento, cantidadPlaneado, valorUnitarioPlaneado) values ('01', 1, @d, @c, 'revisión', 4, 30)", "@d", l_int_ot, "@c", l_int_a1)
            Dim l_int_t1 As Integer = f_int_tecnico(), l_int_t2 As Integer = f_int_tecnico()
            Dim l_dat_inicio As New Date(2026, 5, 4, 8, 0, 0)
            Dim l_obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(1)

            ' Dos técnicos, dos actividades, 4 horas: 2 horas por actividad y técnico.
            Assert.Equal("", Reporte.f_str_crearReporte(l_int_ot, l_obj_reporte, l_int_a1 & "@4|" & l_int_a2 & "@1", False, l_int_t1 & "," & l_int_t2, l_dat_inicio, 4, "", 1, "01", ""))
            Assert.True(l_obj_reporte.a_int_id > 0)
            Assert.Equal(l_int_ot.ToString(), Reporte.f_str_OTsPorReporte(l_obj_reporte.a_int_id))
            Assert.Equal(4.0, f_dbl_ejecutado(l_int_ot, l_int_a1), 6)
            ' La OT no tenía la segunda actividad: se crea su ítem.
            Assert.Equal(4.0, f_dbl_ejecutado(l_int_ot, l_int_a2), 6)
            Assert.Equal(240.0, CDbl(f_obj_valor("select subtotal from doc_documento where id = @id", "@id", l_int_ot)), 6)

            ' El técnico 1 pasa la primera actividad a 3 horas: la segunda empieza a las 11.
            Dim l_int_p1 As Integer = CInt(f_obj_valor("select id from ort_programacion where id_reporteTecnico = @r and id_usuario = @t and `id_catalogo.actividad` = @a", "@r", l_obj_reporte.a_int_id, "@t", l_int_t1, "@a", l_int_a1))
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("id") : l_dtt.Columns.Add("cantidad") : l_dtt.Columns.Add("id_catalogoActividad") : l_dtt.Columns.Add("hasta_h")
            l_dtt.Rows.Add(l_int_p1, 3, l_int_a1, "11:00")
            Assert.Equal("", Reporte.f_str_guardarTiempos(New capadatos.samm_datos.ort_programacion(l_int_p1, 1), l_dtt, l_dat_inicio, 1, "01", "", False))
            Assert.Equal(5.0, f_dbl_ejecutado(l_int_ot, l_int_a1), 6)
            Assert.Equal(l_dat_inicio.AddHours(3), CDate(f_obj_valor("select desde_fh from ort_programacion where id_reporteTecnico = @r and id_usuario = @t and `id_catalogo.actividad` = @a", "@r", l_obj_reporte.a_int_id, "@t", l_int_t1, "@a", l_int_a2)))
        End Sub

        <Fact>
        Public Sub AgregarTecnico_DevuelveLaProgramacionQueSeCruza()
            Dim l_int_ot As Integer = f_int_ot()
            Dim l_int_t1 As Integer = f_int_tecnico(), l_int_t2 As Integer = f_int_tecnico(), l_int_t3 As Integer = f_int_tecnico()
            Dim l_dat_inicio As New Date(2026, 6, 1, 8, 0, 0)
            Dim l_obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(1)
            Assert.Equal("", Reporte.f_str_crearReporte(l_int_ot, l_obj_reporte, "", False, l_int_t1.ToString(), l_dat_inicio, 2, "", 1, "01", ""))
            ' El técnico 2 ya está de 9 a 10 en otro reporte.
            Dim l_obj_otro As New capadatos.samm_datos.ort_reporteTecnico(1)
            Assert.Equal("", Reporte.f_str_crearReporte(f_int_ot(), l_obj_otro, "", False, l_int_t2.ToString(), l_dat_inicio.AddHours(1), 1, "", 1, "01", ""))
            Dim l_int_cruce As Integer = CInt(f_obj_valor("select id from ort_programacion where id_reporteTecnico = @r", "@r", l_obj_otro.a_int_id))

            Assert.Equal(l_int_cruce.ToString(), Reporte.f_str_agregarTecnico(l_int_t2.ToString(), l_obj_reporte, 1, "01", ""))
            Assert.Equal("", Reporte.f_str_agregarTecnico(l_int_t3.ToString(), l_obj_reporte, 1, "01", ""))
            ' El que se cruza no queda en el reporte; el libre sí.
            Assert.Equal(0, CInt(f_obj_valor("select count(*) from ort_programacion where id_reporteTecnico = @r and id_usuario = @t and active = 1", "@r", l_obj_reporte.a_int_id, "@t", l_int_t2)))
            Assert.True(CInt(f_obj_valor("select count(*) from ort_programacion where id_reporteTecnico = @r and id_usuario = @t and active = 1", "@r", l_obj_reporte.a_int_id, "@t", l_int_t3)) > 0)
            ' Quitar técnicos: no puede quedar sin ninguno.
            Assert.Equal("", Reporte.f_str_quitarTecnico(l_int_t3, l_obj_reporte, 1, "01", ""))
            ' La pestaña de técnicos lista las programaciones del reporte (view_ort_programacion, activas o no): el quitado ya no está.
            Assert.Equal(0, CInt(f_obj_valor("select count(*) from view_ort_programacion where id_reporteTecnico = @r and id_usuario = @t", "@r", l_obj_reporte.a_int_id, "@t", l_int_t3)))
            Assert.NotEqual("", Reporte.f_str_quitarTecnico(l_int_t1, l_obj_reporte, 1, "01", ""))
        End Sub

        <Fact>
        Public Sub CrearGasto_LoRepartoEnLasOTsComoCostoYSeAprueba()
            Dim l_int_ot1 As Integer = f_int_ot(), l_int_ot2 As Integer = f_int_ot()
            Dim l_int_catalogo As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo) values ('01', 1, 'peaje', 6)")
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("cantidad", GetType(Double)) : l_dtt.Columns.Add("valor", GetType(Double)) : l_dtt.Columns.Add("idCatalogo", GetType(Integer))
            l_dtt.Columns.Add("id_detalleGasto", GetType(Integer)) : l_dtt.Columns.Add("detalleGasto", GetType(String))
            l_dtt.Rows.Add(4.0, 25.0, l_int_catalogo, 0, "peajes")

            Dim l_int_gasto As Integer = Gasto.s_crearGasto(l_dtt, "viaje", Today, l_int_ot1 & "," & l_int_ot2, 1, "", "01")
            Assert.True(l_int_gasto > 0)
            ' Estados de los gastos (tipo de documento 0): nace en NUE y la aprobación lo pasa a APR.
            Assert.Equal("NUE", CStr(f_obj_valor("select e.estadoTipoDocumento_codigo from gas_gasto g join doc_estadoTipoDocumento e on e.id = g.id_estadoTipoDocumento and e.id_tipoDocumento = 0 where g.id = @g", "@g", l_int_gasto)))
            Assert.Equal(100.0, CDbl(f_obj_valor("select valor from gas_gasto where id = @g", "@g", l_int_gasto)), 6)
            ' Cada OT lleva la mitad de la cantidad con el valor del gasto como costo: 2 x 25.
            For Each l_int_ot As Integer In {l_int_ot1, l_int_ot2}
                Assert.Equal(2.0, CDbl(f_obj_valor("select cantidadEjecutado from doc_itemDocumento where id_documento = @d and id_catalogo = @c and active = 1", "@d", l_int_ot, "@c", l_int_catalogo)), 6)
                Assert.Equal(50.0, CDbl(f_obj_valor("select costo from doc_documento where id = @d", "@d", l_int_ot)), 6)
            Next

            Dim l_obj_gasto As New capadatos.samm_datos.gas_gasto(l_int_gasto, 1)
            Assert.Equal("", Gasto.f_str_aprobarAdelantoDeFondos(l_obj_gasto, "", "01", 1))
            Assert.Equal(1, CInt(f_obj_valor("select id_usuario_aprobo from gas_gasto where id = @g", "@g", l_int_gasto)))
            Assert.Equal("APR", CStr(f_obj_valor("select e.estadoTipoDocumento_codigo from gas_gasto g join doc_estadoTipoDocumento e on e.id = g.id_estadoTipoDocumento and e.id_tipoDocumento = 0 where g.id = @g", "@g", l_int_gasto)))
            Assert.NotEqual("", Gasto.f_str_aprobarAdelantoDeFondos(New capadatos.samm_datos.gas_gasto(l_int_gasto, 1), "", "01", 1))
        End Sub
    End Class

End Namespace
