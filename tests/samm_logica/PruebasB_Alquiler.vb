' Tests the rental flow on database rows: create a rental from a customer quotation, reserve a
' unit, dispatch it, block a second rental, return it, maintain its rate rows and bill a period
' through a pre-invoice. s_preparar builds the shared data and hands back its ids through ByRef
' parameters. f_dtt_equipos builds the one-row table read by the reserve, dispatch and validation
' calls. Each test calls the rental methods in business order, because a return needs an earlier
' dispatch, and rates and pre-invoices need a dispatched detail line. Results are read back with
' SQL.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Alquiler: creación, reserva, despacho, devolución, tarifas y preliquidación (doc_Alquiler, Alquiler).</summary>
    Public Class PruebasB_Alquiler

        ''' <summary>
        ''' Creates a new subtype for the given document type, with its consecutive at 0 and a
        ''' generated prefix.
        ''' </summary>
        Private Shared Function f_int_subtipo(ByVal p_int_tipo As Integer) As Integer
            Return f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, prefijo, consecutivo, subtipoDocumento) values ('01', 1, @t, @p, 0, @p)", "@t", p_int_tipo, "@p", f_str_nombre("st"))
        End Function

        ' Alquiler nuevo (desde una cotización del cliente) y un equipo con horómetro en una sucursal de alquiler de la empresa.
        Private Shared Sub s_preparar(ByRef p_int_alquiler As Integer, ByRef p_int_equipo As Integer, ByRef p_int_sucursalEmpresa As Integer, ByRef p_int_sucursalCliente As Integer, ByRef p_int_cliente As Integer)
            ' The customer's branch has paraAlquiler = 0 and serves as the job site. The company's
            ' branch has 1 and is the yard the unit returns to.
            p_int_cliente = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("cli"))
            p_int_sucursalCliente = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero, paraAlquiler) values ('01', 1, @n, @t, 0)", "@n", f_str_nombre("obra"), "@t", p_int_cliente)
            Dim l_int_empresa As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("emp"))
            p_int_sucursalEmpresa = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero, paraAlquiler) values ('01', 1, @n, @t, 1)", "@n", f_str_nombre("patio"), "@t", l_int_empresa)
            Dim l_int_modelo As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 1, @n)", "@n", f_str_nombre("m"))
            ' The model has hour-meter handling on, and the unit below starts at 100 hours.
            f_int_nuevo("insert into `cat_catalogo.equipo` (id, eid, active, manejaHorometro) values (@id, '01', 1, 1)", "@id", l_int_modelo)
            p_int_equipo = f_int_nuevo("insert into equ_equipo (eid, active, equipo, equipo_serial, `id_catalogo.equipo`, id_sucursal, id_tercero, horometroActual, ultimaLectura_fh) values ('01', 1, @n, @n, @m, @s, @t, 100, @f)",
                                       "@n", f_str_nombre("eq"), "@m", l_int_modelo, "@s", p_int_sucursalEmpresa, "@t", l_int_empresa, "@f", New Date(2026, 1, 1))
            ' Logs the starting reading of 100 through the equipment logic. A dispatch reading of
            ' 50 is later refused against it.
            Equipo.f_str_actualizarHorometro(p_int_equipo, 100.0, New Date(2026, 1, 1), 1, enu_tipoTraza.horometroAction)
            ' A quotation (type 4) from which the rental takes its customer, as the first test
            ' checks.
            Dim l_int_cotizacion As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_tercero_cliente, fechaSugerida_fh, fechaCierre_ff) values ('01', 1, 4, @c, @d, @h)",
                                                          "@c", p_int_cliente, "@d", New Date(2026, 2, 1), "@h", New Date(2026, 6, 30))
            ' Id "0" creates a new rental with a type 9 subtype from the quotation. The new id
            ' comes back as a string.
            Dim l_str_id As String = Alquiler.f_str_crearAlquiler("0", "", 0, New Date(2026, 1, 20), f_int_subtipo(9), 1, l_int_cotizacion, 1, "01", "u", Nothing, 2, True, False, "obra norte")
            p_int_alquiler = CInt(l_str_id)
        End Sub

        ''' <summary>
        ''' Builds one row whose id_itemdocumento column carries the rate string. The reading date
        ''' equals the dispatch date.
        ''' </summary>
        Private Shared Function f_dtt_equipos(ByVal p_int_equipo As Integer, ByVal p_int_sucursal As Integer, ByVal p_dat_fecha As Date, ByVal p_dbl_horometro As Double, ByVal p_str_tarifas As String) As DataTable
            Dim l_dtt As New DataTable("alquiler")
            For Each l_str As String In {"id_equipo", "id_itemdocumento", "id_sucursal", "fechaDespacho", "horometro", "ultimaLectura", "id_ciclo", "ot", "chkcomp", "id_equipoDes"}
                l_dtt.Columns.Add(l_str)
            Next
            ' Cycle, OT and replacement unit are 0, and the check flag is False.
            l_dtt.Rows.Add(p_int_equipo, p_str_tarifas, p_int_sucursal, p_dat_fecha, p_dbl_horometro, p_dat_fecha, 0, 0, False, 0)
            Return l_dtt
        End Function

        <Fact>
        Public Sub Alquiler_SeCreaReservaDespachaYDevuelveElEquipo()
            Dim l_int_alquiler, l_int_equipo, l_int_empresa, l_int_obra, l_int_cliente As Integer
            s_preparar(l_int_alquiler, l_int_equipo, l_int_empresa, l_int_obra, l_int_cliente)
            Assert.True(l_int_alquiler > 0)
            Assert.Equal(l_int_cliente, CInt(f_obj_valor("select id_tercero_cliente from doc_documento where id = @id", "@id", l_int_alquiler)))
            ' The rental is stored with mesVencido set and exactly one comment.
            Assert.True(CBool(f_obj_valor("select mesVencido from `doc_documento.alquiler` where id = @id", "@id", l_int_alquiler)))
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from doc_documentoComentario where id_documento = @id", "@id", l_int_alquiler)))
            Dim l_obj_alquiler As New capadatos.samm_datos.doc_documento_alquiler(l_int_alquiler, 1)

            ' Reserva: la línea queda reservada y todavía no cuenta como alquiler en curso.
            Assert.Equal("", doc_Alquiler.f_str_reservarEquipos_alq(f_dtt_equipos(l_int_equipo, l_int_obra, New Date(2026, 2, 1), 0, ""), l_obj_alquiler, 1, "01", "u", "", "01", 1, "u"))
            ' A reserved line is not a current rental, so the lookup gives 0 and the state is
            ' Verde.
            Assert.Equal(0, New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(l_int_equipo))
            Assert.Equal(enu_estadosAlquiler.Verde, Equipo.f_enu_estadoAlquilerEquipo(l_int_equipo, l_int_alquiler))

            ' Despacho con una lectura menor que la actual: no se hace.
            Assert.NotEqual("", doc_Alquiler.f_afiliarEquipo_alq(f_dtt_equipos(l_int_equipo, l_int_obra, New Date(2026, 2, 1), 50, ""), l_obj_alquiler, 1, "01", "u", "", "01", 1, "u"))
            ' "77|1|8" yields a rate for item 77 with 8 included hours, as checked below.
            Assert.Equal("", doc_Alquiler.f_afiliarEquipo_alq(f_dtt_equipos(l_int_equipo, l_int_obra, New Date(2026, 2, 1), 120, "77|1|8"), l_obj_alquiler, 1, "01", "u", "", "01", 1, "u"))
            ' La reserva pasó a despachada (no hay otra línea), con su tarifa, y el equipo está en la obra del cliente.
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from equ_detalleAlquiler where active = 1 and id_equipo = @e and `id_documento.alquiler` = @a", "@e", l_int_equipo, "@a", l_int_alquiler)))
            Assert.Equal(l_int_alquiler, New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(l_int_equipo))
            Assert.Equal(enu_estadosAlquiler.Amarillo, Equipo.f_enu_estadoAlquilerEquipo(l_int_equipo, l_int_alquiler))
            Assert.Equal("8", CStr(f_obj_valor("select t.horasincluidas from alq_tarifa t inner join equ_detalleAlquiler d on d.id = t.id_detallealquiler where d.id_equipo = @e and t.id_itemdocumento = 77", "@e", l_int_equipo)))
            ' The unit moves to the job site branch, the customer becomes its third party, and the
            ' reading becomes 120.
            Assert.Equal(l_int_obra, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(l_int_cliente, CInt(f_obj_valor("select id_tercero from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(120.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))

            ' Otro alquiler no puede tomar el equipo mientras está despachado.
            Assert.NotEqual("", doc_Alquiler.f_str_validaralquileres(f_dtt_equipos(l_int_equipo, l_int_obra, New Date(2026, 3, 1), 0, ""), l_int_alquiler + 100000, "01"))

            ' Devolución: no antes del despacho; luego el equipo vuelve al patio de la empresa.
            Dim l_dtt_dev As New DataTable("devolucion")
            ' The return table holds id 0, the company yard as destination branch, and the return
            ' date and reading.
            For Each l_str As String In {"id", "id_equipo", "id_ciclo", "id_sucursal", "fechaDev", "horometro", "ultimaLectura", "ot", "chkcomp", "id_equipoDes"}
                l_dtt_dev.Columns.Add(l_str)
            Next
            l_dtt_dev.Rows.Add(0, l_int_equipo, 0, l_int_empresa, New Date(2026, 1, 15), 0, New Date(2026, 1, 15), 0, False, 0)
            ' A return dated 15/1, before the 1/2 dispatch, is refused.
            Assert.NotEqual("", doc_Alquiler.f_str_devolverEquipos(l_dtt_dev, l_obj_alquiler, "01", "u", 1, "", "01", 1, "u"))
            ' The same row is reused with a date after dispatch and a higher reading of 300.
            l_dtt_dev.Rows(0)("fechaDev") = New Date(2026, 3, 10) : l_dtt_dev.Rows(0)("horometro") = 300
            Assert.Equal("", doc_Alquiler.f_str_devolverEquipos(l_dtt_dev, l_obj_alquiler, "01", "u", 1, "", "01", 1, "u"))
            Assert.Equal(l_int_empresa, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(0, New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(l_int_equipo))
            ' After the return the unit is back at the yard with no current rental, its state is
            ' Anulado_Verde, and the reading is 300.
            Assert.Equal(enu_estadosAlquiler.Anulado_Verde, Equipo.f_enu_estadoAlquilerEquipo(l_int_equipo, l_int_alquiler))
            Assert.Equal(300.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))
        End Sub

        <Fact>
        Public Sub Tarifas_SeGuardanComoQuedanYLasIncompletasDanError()
            Dim l_int_alquiler, l_int_equipo, l_int_empresa, l_int_obra, l_int_cliente As Integer
            s_preparar(l_int_alquiler, l_int_equipo, l_int_empresa, l_int_obra, l_int_cliente)
            Dim l_obj_alquiler As New capadatos.samm_datos.doc_documento_alquiler(l_int_alquiler, 1)
            ' Dispatches with two rates joined by "-": items 50 and 51, the first with 8 included
            ' hours.
            Assert.Equal("", doc_Alquiler.f_afiliarEquipo_alq(f_dtt_equipos(l_int_equipo, l_int_obra, New Date(2026, 2, 1), 0, "50|1|8-51|2|0"), l_obj_alquiler, 1, "01", "u", "", "01", 1, "u"))
            Dim l_int_detalle As Integer = CInt(f_obj_valor("select id from equ_detalleAlquiler where id_equipo = @e", "@e", l_int_equipo))
            Dim l_int_tarifa50 As Integer = CInt(f_obj_valor("select id from alq_tarifa where id_detallealquiler = @d and id_itemdocumento = 50", "@d", l_int_detalle))

            Dim l_dtt As New DataTable
            For Each l_str As String In {"id", "id_detalle", "id_catalogo", "id_tipotarifa", "id_itemdocumento", "horasincluida", "cantidadincluida"}
                l_dtt.Columns.Add(l_str)
            Next
            ' Updates the existing rate 50 to 10 included hours.
            l_dtt.Rows.Add(l_int_tarifa50, l_int_detalle, 0, 1, 50, "10", "")
            ' An empty id creates a rate for item 60, type 3, quantity 2.
            l_dtt.Rows.Add("", l_int_detalle, 0, 3, 60, "0", "2")
            ' This type 0 row is reported as an error, and item 61 is not saved.
            l_dtt.Rows.Add("", l_int_detalle, 0, 0, 61, "0", "")
            ' Returns the same rows in the same order, with an error column per row.
            Dim l_dtt_resultado As DataTable = doc_Alquiler.f_dtt_crearTarifas(l_dtt, l_int_alquiler, 1, "01", "u")

            Assert.Equal("", CStr(l_dtt_resultado.Rows(0)("error")))
            Assert.Equal("", CStr(l_dtt_resultado.Rows(1)("error")))
            Assert.NotEqual("", CStr(l_dtt_resultado.Rows(2)("error")))
            ' Quedan la 50 (con 10 horas) y la nueva 60; la 51, que ya no está en la tabla, se inactiva.
            Assert.Equal("50,60", CStr(f_obj_valor("select group_concat(id_itemdocumento order by id_itemdocumento) from alq_tarifa where active = 1 and id_detallealquiler = @d", "@d", l_int_detalle)))
            Assert.Equal("10", CStr(f_obj_valor("select horasincluidas from alq_tarifa where id = @id", "@id", l_int_tarifa50)))
        End Sub

        <Fact>
        Public Sub Preliquidacion_FacturaElPeriodoDelEquipoYLoLigaAlPago()
            Dim l_int_alquiler, l_int_equipo, l_int_empresa, l_int_obra, l_int_cliente As Integer
            s_preparar(l_int_alquiler, l_int_equipo, l_int_empresa, l_int_obra, l_int_cliente)
            Dim l_int_subtipoPRE As Integer = f_int_subtipo(18)
            ' The rental's billing type holds the pre-invoice subtype id as text.
            f_obj_valor("update `doc_documento.alquiler` set tipofacturacion = @s where id = @id", "@s", l_int_subtipoPRE.ToString(), "@id", l_int_alquiler)
            Dim l_obj_alquiler As New capadatos.samm_datos.doc_documento_alquiler(l_int_alquiler, 1)
            Assert.Equal("", doc_Alquiler.f_afiliarEquipo_alq(f_dtt_equipos(l_int_equipo, l_int_obra, New Date(2026, 2, 1), 0, ""), l_obj_alquiler, 1, "01", "u", "", "01", 1, "u"))
            Dim l_int_detalle As Integer = CInt(f_obj_valor("select id from equ_detalleAlquiler where id_equipo = @e", "@e", l_int_equipo))

            ' The pre-invoice is created for the job site branch and points back to the rental
            ' through id_documento.
            Dim l_int_pre As Integer = doc_Alquiler.f_int_crearPRE(l_obj_alquiler, 1, l_int_obra, "01", "u")
            Assert.Equal(l_int_subtipoPRE, CInt(f_obj_valor("select id_subtipoDocumento from doc_documento where id = @id", "@id", l_int_pre)))
            Assert.Equal(l_int_alquiler, CInt(f_obj_valor("select id_documento from doc_documento where id = @id", "@id", l_int_pre)))
            ' The new subtype's consecutive started at 0, so the first pre-invoice gets number 1.
            Assert.Equal(1, CInt(f_obj_valor("select documento_numero from doc_documento where id = @id", "@id", l_int_pre)))

            ' A payment of 900 covering February.
            Dim l_int_pago As Integer = f_int_nuevo("insert into equ_detallePagoAlquiler (eid, active, id_equipo, valor, fechaInicial_ff, fechaFin_ff) values ('01', 1, @e, 900, @d, @h)", "@e", l_int_equipo, "@d", New Date(2026, 2, 1), "@h", New Date(2026, 2, 28))
            Dim l_obj_pago As New capadatos.samm_datos.equ_detallePagoAlquiler(l_int_pago, 1)
            ' Adds the unit as a 900 item on the pre-invoice, for this detail line and payment.
            Assert.Equal("", Alquiler.f_str_insertarSerialADocumento(New capadatos.samm_datos.equ_equipo(l_int_equipo, 1), l_int_pre, 900, l_obj_pago, "Alquiler - ", 0, l_int_detalle, 0, 0, 900, New Date(2026, 2, 1), 1, "01", "u"))

            ' The call wrote the new item id back onto the payment row.
            Dim l_int_item As Integer = CInt(f_obj_valor("select id_itemDocumento from equ_detallePagoAlquiler where id = @id", "@id", l_int_pago))
            Assert.Equal(900.0, CDbl(f_obj_valor("select totalPlaneado from doc_itemDocumento where id = @id and id_documento = @d", "@id", l_int_item, "@d", l_int_pre)))
            ' The detail line and the item are joined in the link table.
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from alq_detallealquiler_itemdocumento where id_detallealquiler = @d and id_itemdocumento = @i", "@d", l_int_detalle, "@i", l_int_item)))
        End Sub
    End Class

End Namespace
