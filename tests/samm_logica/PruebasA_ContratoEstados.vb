' xUnit tests that drive samm_logica's Contrato and Documento against real database rows. Each
' test first seeds its own catalog, customer, equipment and contract rows through BaseDatosLogica,
' using eid '01' and unique names. It then calls the logic and checks the results by reading
' columns back with SQL. One test turns a fixed contract visit into an OT and plans it from the
' tempario. Another checks how state orders shift on insert and update, and a third generates
' visits by days or by hours and reschedules them from a new hourmeter reading.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>OT de visitas de contrato planeadas con su tempario (Contrato) y orden de los estados de documento (Documento).</summary>
    Public Class PruebasA_ContratoEstados

        <Fact>
        Public Sub VisitaDeContrato_CreaLaOTDelContratoYLaPlaneaConElTempario()
            ' The subtype's consecutivo starts at 0, and the new OT is expected to get document
            ' number 1.
            Dim l_int_subtipoOT As Integer = f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, prefijo, consecutivo) values ('01', 1, 2, @n, 'OTC', 0)", "@n", f_str_nombre("st"))
            Dim l_int_cliente As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            Dim l_int_sucursal As Integer = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, 'principal', @t)", "@t", l_int_cliente)
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, id_sucursal) values ('01', 1, @n, @s)", "@n", f_str_nombre("eq"), "@s", l_int_sucursal)
            ' The contract carries the OT subtype, and the created OT is asserted to take its
            ' subtype from here.
            Dim l_int_contrato As Integer = f_int_nuevo("insert into cnt_contrato (eid, active, contrato, id_tercero, id_subtipoDocumento) values ('01', 1, @n, @t, @s)", "@n", f_str_nombre("c"), "@t", l_int_cliente, "@s", l_int_subtipoOT)
            Dim l_int_afiliacion As Integer = f_int_nuevo("insert into cnt_contratoEquipo (eid, active, id_contrato, id_equipo) values ('01', 1, @c, @e)", "@c", l_int_contrato, "@e", l_int_equipo)
            ' A tempario is a cat_catalogo row of type 4 plus a cat_catalogo.tempario row sharing
            ' its id. Its price of 100 is the first term of the expected subtotal.
            Dim l_int_tempario As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo, precioVenta) values ('01', 1, 'mantenimiento 250 h', 4, 100)")
            f_int_nuevo("insert into `cat_catalogo.tempario` (id, eid, active) values (@id, '01', 1)", "@id", l_int_tempario)
            Dim l_int_filtro As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo, precioVenta) values ('01', 1, 'filtro', 2, 15)")
            ' The tempario detail holds 2 filters at 15 each, which adds 30 to the planned
            ' subtotal, for 130.
            f_int_nuevo("insert into cat_detalleTempario (eid, active, `id_catalogo.tempario`, id_catalogo, cantidadEstandar) values ('01', 1, @t, @c, 2)", "@t", l_int_tempario, "@c", l_int_filtro)
            Dim l_int_visita As Integer = f_int_nuevo("insert into cnt_visitaFija (eid, active, id_contratoEquipo, `id_catalogo.tempario`, fecha_ff) values ('01', 1, @ce, @t, @f)", "@ce", l_int_afiliacion, "@t", l_int_tempario, "@f", New Date(2026, 7, 1))
            Dim l_obj_visita As New capadatos.samm_datos.cnt_visitaFija(l_int_visita, 1)

            ' The check passes while the visit has no OT. After the OT id is written to the visit,
            ' the same check on a freshly loaded visit must fail.
            Assert.True(Contrato.f_bol_validarCrear_OT(l_obj_visita))
            Dim l_obj_ot As capadatos.samm_datos.doc_documento_ot = Contrato.f_OT_nuevaOT(l_obj_visita, 1, "", "01", "01", "01")
            Assert.NotNull(l_obj_ot)
            Assert.Equal(l_int_subtipoOT, l_obj_ot.a_int_id_subtipoDocumento)
            Assert.Equal(l_int_equipo, l_obj_ot.a_int_id_equipo)
            Assert.Equal(l_int_cliente, l_obj_ot.a_int_id_tercero_cliente)
            Assert.Equal(l_int_sucursal, l_obj_ot.a_int_id_sucursal)
            Assert.Equal(l_int_contrato, l_obj_ot.a_int_id_contrato)
            Assert.Equal("mantenimiento 250 h", l_obj_ot.a_str_motivoServicio)
            Assert.Equal(1, l_obj_ot.a_int_documento_numero)

            ' The test links the OT to the visit with SQL itself. f_int_nuevo is used only to
            ' execute the statement.
            f_int_nuevo("update cnt_visitaFija set `id_documento.ot` = @ot where id = @v", "@ot", l_obj_ot.a_int_id, "@v", l_int_visita)
            Dim l_obj_contrato As New Contrato()
            l_obj_contrato.s_planearOT(l_obj_ot.a_int_id)
            ' Calling the planning step a second time checks that it adds no duplicate items and
            ' does not change the subtotal.
            l_obj_contrato.s_planearOT(l_obj_ot.a_int_id)
            ' El tempario y, bajo él, su detalle; planear otra vez no lo repite. 100 + 2 x 15.
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_obj_ot.a_int_id)))
            ' The last argument compares the doubles to 6 decimal places.
            Assert.Equal(130.0, CDbl(f_obj_valor("select subtotalPlaneado from doc_documento where id = @d", "@d", l_obj_ot.a_int_id)), 6)
            Assert.False(Contrato.f_bol_validarCrear_OT(New capadatos.samm_datos.cnt_visitaFija(l_int_visita, 1)))
        End Sub

        <Fact>
        Public Sub OrdenDeEstados_NoSeRepiteAlCrearNiAlMover()
            ' A fresh document type isolates the orders from any other states in the table.
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            ' The array has indices 0 to 3, and index 0 is left unused, so l_intV(i) holds state
            ' Ei.
            Dim l_intV(3) As Integer
            For l_int_i As Integer = 1 To 3
                l_intV(l_int_i) = f_int_nuevo("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, orden) values ('01', 1, @t, @c, @o)", "@t", l_int_tipo, "@c", "E" & l_int_i, "@o", l_int_i)
            Next
            ' Un estado nuevo en el lugar 2: los de orden 2 y 3 bajan.
            Dim l_obj_nuevo As New capadatos.samm_datos.doc_estadoTipoDocumento(1)
            l_obj_nuevo.a_int_id_tipoDocumento = l_int_tipo
            l_obj_nuevo.a_int_orden = 2
            ' The shift runs before the new row is inserted, so only the existing rows at orders 2
            ' and 3 move, to 3 and 4. Both calls return an empty string on success.
            Assert.Equal("", Documento.f_str_establecerOrdenIns(l_obj_nuevo, "01", 1))
            Assert.Equal("", l_obj_nuevo.f_strInsertar("", "01", Nothing))
            Dim l_fun As Func(Of Integer, Integer) = Function(p_int_id) CInt(f_obj_valor("select orden from doc_estadoTipoDocumento where id = @id", "@id", p_int_id))
            ' Expected final order: E1 = 1, new state = 2, E2 = 3, E3 = 4.
            Assert.Equal({1, 2, 3, 4}, {l_fun(l_intV(1)), l_fun(l_obj_nuevo.a_int_id), l_fun(l_intV(2)), l_fun(l_intV(3))})

            ' El estado de orden 1 pasa al 3: los de 2 y 3 suben.
            Dim l_obj_primero As New capadatos.samm_datos.doc_estadoTipoDocumento(l_intV(1), 1)
            l_obj_primero.a_int_orden = 3
            ' From E1 = 1, new = 2, E2 = 3, E3 = 4, moving E1 to 3 gives new = 1, E2 = 2, E1 = 3,
            ' while E3 stays 4.
            Assert.Equal("", Documento.f_str_establecerOrdenUpd(l_obj_primero, 1, "01", 1))
            Assert.Equal("", l_obj_primero.f_strActualizar(Nothing))
            Assert.Equal({1, 2, 3, 4}, {l_fun(l_obj_nuevo.a_int_id), l_fun(l_intV(2)), l_fun(l_intV(1)), l_fun(l_intV(3))})
        End Sub
        <Fact>
        Public Sub GenerarVisitas_PorDiasOPorHorasYAjustePorHorometro()
            Dim l_dat_inicio As New Date(2026, 1, 1)
            Dim l_int_contrato As Integer = f_int_nuevo("insert into cnt_contrato (eid, active, contrato, fechaInicio_ff, fechaFin_ff) values ('01', 1, @n, @i, @f)", "@n", f_str_nombre("c"), "@i", l_dat_inicio, "@f", New Date(2026, 3, 31))
            Dim l_int_detalle As Integer = f_int_nuevo("insert into cnt_contratoDetalleVisita (eid, active, id_contrato) values ('01', 1, @c)", "@c", l_int_contrato)
            Dim l_int_modelo As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo) values ('01', 1, 'modelo', 1)")
            f_int_nuevo("insert into `cat_catalogo.equipo` (id, eid, active, manejaHorometro) values (@id, '01', 1, 1)", "@id", l_int_modelo)
            ' The equipment starts at 1000 h with a last reading on 1/1. The model is set to use
            ' an hourmeter.
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, `id_catalogo.equipo`, horometroActual, promedioHoras, ultimaLectura_fh) values ('01', 1, @n, @m, 1000, 8, @f)",
                                                      "@n", f_str_nombre("eq"), "@m", l_int_modelo, "@f", l_dat_inicio)
            ' Tempario de 30 días y tempario de 60 días o 250 horas: con 10 h diarias, las horas llegan cada 25 días.
            Dim l_int_mensual As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo) values ('01', 1, 'revisión mensual', 4)")
            Dim l_int_horas As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo) values ('01', 1, 'servicio 250 h', 4)")
            ' The 10 h per day given here, not the row's promedioHoras of 8, is what yields the
            ' 25-day spacing expected below.
            Dim l_dtt_promedios As New DataTable
            l_dtt_promedios.Columns.Add("promedio", GetType(Double)) : l_dtt_promedios.Columns.Add("id_equipo", GetType(Integer))
            l_dtt_promedios.Rows.Add(10.0, l_int_equipo)
            Dim l_dtt_temparios As New DataTable
            ' Columns are added without a type, so these cells hold strings.
            For Each l_str As String In {"id", "id_equipo", "periodoDias", "periodoHoras"}
                l_dtt_temparios.Columns.Add(l_str)
            Next
            l_dtt_temparios.Rows.Add(l_int_mensual, l_int_equipo, 30, 0)
            l_dtt_temparios.Rows.Add(l_int_horas, l_int_equipo, 60, 250)

            ' An empty string means generation succeeded.
            Assert.Equal("", New Contrato().f_str_generarVisitas(New capadatos.samm_datos.cnt_contratoDetalleVisita(l_int_detalle, 1), 0, l_dtt_promedios, l_dtt_temparios, True, -1, Date.MinValue, "01", "01", "", False, 1, 0, False))
            ' The contract-equipment link is not seeded by the test, so this read expects
            ' generation to have created it.
            Dim l_int_afiliacion As Integer = CInt(f_obj_valor("select id from cnt_contratoEquipo where id_contrato = @c and id_equipo = @e and active = 1", "@c", l_int_contrato, "@e", l_int_equipo))
            Dim l_fun As Func(Of Integer, Date()) = Function(p_int_t) f_dtt_visitas(l_int_afiliacion, p_int_t)
            ' Mensual: 31/1, 2/3, 1/4 queda fuera (fin 31/3).
            Assert.Equal({New Date(2026, 1, 31), New Date(2026, 3, 2)}, l_fun(l_int_mensual))
            ' Por horas: cada 25 días, por trabajo, con el horómetro esperado 1250, 1500, 1750.
            Assert.Equal({New Date(2026, 1, 26), New Date(2026, 2, 20), New Date(2026, 3, 17)}, l_fun(l_int_horas))
            ' The second hour-based visit is expected to carry 1000 + 2 × 250 = 1500.
            Assert.Equal(1500.0, CDbl(f_obj_valor("select horometro from cnt_visitaFija where id_contratoEquipo = @ce and `id_catalogo.tempario` = @t and active = 1 and fecha_ff = @f", "@ce", l_int_afiliacion, "@t", l_int_horas, "@f", New Date(2026, 2, 20))), 6)

            ' Nueva lectura el 10/1: 1200 h con 20 h diarias. La visita de 1250 h pasa al 13/1 (2,5 días), la de 1500 al 25/1.
            Contrato.s_ajustarCronograma(CInt(f_obj_valor("select min(id) from cnt_visitaFija where id_contratoEquipo = @ce and `id_catalogo.tempario` = @t and active = 1", "@ce", l_int_afiliacion, "@t", l_int_horas)),
                                         1, New Date(2026, 1, 10), "20", "1200", False, "", "01", "01", "01")
            ' The third visit is 550 h away: 550 / 20 = 27.5 days from 10/1, which lands on 7/2,
            ' the same half-day rounding up as the first visit.
            Assert.Equal({New Date(2026, 1, 13), New Date(2026, 1, 25), New Date(2026, 2, 7)}, l_fun(l_int_horas))
            ' Las visitas por días no se tocan.
            Assert.Equal({New Date(2026, 1, 31), New Date(2026, 3, 2)}, l_fun(l_int_mensual))
        End Sub

        ' Fechas de las visitas activas de la afiliación y el tempario, en orden.
        Private Shared Function f_dtt_visitas(ByVal p_int_afiliacion As Integer, ByVal p_int_tempario As Integer) As Date()
            Dim l_lst As New List(Of Date)
            ' Counts the visits, then fetches one date per offset in fecha_ff order, which takes n
            ' + 1 queries for n visits.
            Dim l_int_n As Integer = CInt(f_obj_valor("select count(*) from cnt_visitaFija where id_contratoEquipo = @ce and `id_catalogo.tempario` = @t and active = 1", "@ce", p_int_afiliacion, "@t", p_int_tempario))
            For l_int_i As Integer = 0 To l_int_n - 1
                l_lst.Add(CDate(f_obj_valor("select fecha_ff from cnt_visitaFija where id_contratoEquipo = @ce and `id_catalogo.tempario` = @t and active = 1 order by fecha_ff limit 1 offset " & l_int_i, "@ce", p_int_afiliacion, "@t", p_int_tempario)))
            Next
            Return l_lst.ToArray()
        End Function
    End Class

End Namespace
