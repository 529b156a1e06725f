' Tests how Equipo and prestamo move equipment between branches and documents, and how campaigns
' and duplication read or copy equipment. f_int_sucursal creates a third party and its branch in
' one call, handing back both ids. The support test sends equipment to a client and back, tracked
' by an exit document and an entry document that points at it. The loan test lends two tools,
' returns them one at a time and watches the loan's state. The campaign and duplicate tests check
' the attended and pending lists, and the copying of serials, location and components.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Soporte, préstamo de herramientas, campañas y duplicado de equipos (Equipo, prestamo).</summary>
    Public Class PruebasB_SoportePrestamo

        ''' <summary>
        ''' The third party's id comes back through the ByRef argument and the branch id is the
        ''' result, so one call gives the test both.
        ''' </summary>
        Private Shared Function f_int_sucursal(ByRef p_int_tercero As Integer) As Integer
            p_int_tercero = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            Return f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, @n, @t)", "@n", f_str_nombre("s"), "@t", p_int_tercero)
        End Function

        ''' <summary>
        ''' Sends an equipment from the workshop branch to a client on support, checks that it
        ''' cannot be sent twice, then returns it to where it was.
        ''' </summary>
        <Fact>
        Public Sub Soporte_SaleAlClienteYVuelveADondeEstaba()
            Dim l_int_terceroTaller, l_int_terceroCliente As Integer
            Dim l_int_taller As Integer = f_int_sucursal(l_int_terceroTaller)
            Dim l_int_cliente As Integer = f_int_sucursal(l_int_terceroCliente)
            ' Adds subtypes for document types 6 and 5 with prefixes SAL and ENT; the support exit
            ' document is later checked to be of type 6.
            f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, prefijo, consecutivo) values ('01', 1, 6, 'SAL', 0)")
            f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, prefijo, consecutivo) values ('01', 1, 5, 'ENT', 0)")
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, equipo_serial) values ('01', 1, @n, @n)", "@n", f_str_nombre("eq"))
            ' Places the equipment at the workshop first so there is somewhere to return to;
            ' before any support, f_int_equipoEnSoporte gives 0.
            Assert.Equal("", Equipo.f_str_registrarMovimientoHaciaSucursal(New capadatos.samm_datos.equ_equipo(l_int_equipo, 1), l_int_terceroTaller, l_int_taller, 0, New Date(2026, 1, 1), "", 1, 0, 0, 0))
            Assert.Equal(0, Equipo.f_int_equipoEnSoporte(l_int_equipo, "01"))

            Assert.Equal("", Equipo.f_str_generarSoporte(New Date(2026, 1, 10), 0, l_int_equipo, l_int_cliente, l_int_terceroCliente, 0, "u", "01", "01", "01", 1))
            ' While on support, f_int_equipoEnSoporte returns the id of the open exit document,
            ' and the equipment sits at the client's branch.
            Dim l_int_salida As Integer = Equipo.f_int_equipoEnSoporte(l_int_equipo, "01")
            Assert.True(l_int_salida > 0)
            Assert.Equal(6, CInt(f_obj_valor("select id_tipoDocumento from doc_documento where id = @id", "@id", l_int_salida)))
            Assert.Equal(l_int_cliente, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_int_equipo)))
            ' Un equipo en soporte no se vuelve a enviar.
            Assert.NotEqual("", Equipo.f_str_generarSoporte(New Date(2026, 1, 11), 0, l_int_equipo, l_int_cliente, l_int_terceroCliente, 0, "u", "01", "01", "01", 1))

            ' f_str_devolverSoporte writes the new entry document's id into this variable.
            Dim l_int_entrada As Integer = 0
            Assert.Equal("", Equipo.f_str_devolverSoporte(New Date(2026, 1, 20), 0, l_int_equipo, l_int_entrada, "u", "01", "01", "01", 1))
            ' The entry document points at the exit document through id_documento. After the
            ' return, equipoEnSoporte is 0 again, and the equipment is back at the workshop branch
            ' and third party it had before.
            Assert.Equal(l_int_salida, CInt(f_obj_valor("select id_documento from doc_documento where id = @id", "@id", l_int_entrada)))
            Assert.Equal(0, Equipo.f_int_equipoEnSoporte(l_int_equipo, "01"))
            Assert.Equal(l_int_taller, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(l_int_terceroTaller, CInt(f_obj_valor("select id_tercero from equ_equipo where id = @id", "@id", l_int_equipo)))
        End Sub

        ''' <summary>
        ''' Lends two tools to a technician and returns them one at a time; the loan changes state
        ''' only when the last tool is back.
        ''' </summary>
        <Fact>
        Public Sub Prestamo_SePrestaYAlDevolverTodoQuedaDevuelto()
            Dim l_int_terceroBodega, l_int_terceroTecnico As Integer
            Dim l_int_bodega As Integer = f_int_sucursal(l_int_terceroBodega)
            Dim l_int_tecnico As Integer = f_int_sucursal(l_int_terceroTecnico)
            ' The loan starts in state 2 and keeps it while any tool is still out.
            Dim l_int_prestamo As Integer = f_int_nuevo("insert into equ_prestamo (eid, active, prestamo, id_estadoPrestamo, fechaPrestamo_ff) values ('01', 1, @n, 2, @f)", "@n", f_str_nombre("p"), "@f", New Date(2026, 2, 1))
            Dim l_dtt As New DataTable
            ' The table passed to prestar and devolver holds one row per tool, with its id, a date
            ' and a reading of 0.
            l_dtt.Columns.Add("id") : l_dtt.Columns.Add("fecha") : l_dtt.Columns.Add("horometro", GetType(Double))
            Dim l_intV(1) As Integer
            For l_int_i As Integer = 0 To 1
                l_intV(l_int_i) = f_int_nuevo("insert into equ_equipo (eid, active, equipo, id_sucursal, id_tercero) values ('01', 1, @n, @s, @t)", "@n", f_str_nombre("h"), "@s", l_int_bodega, "@t", l_int_terceroBodega)
                ' Each tool starts at the warehouse branch and third party, and is linked to the
                ' loan through equ_prestamo_equipo.
                f_int_nuevo("insert into equ_prestamo_equipo (eid, active, id_prestamo, id_equipo) values ('01', 1, @p, @e)", "@p", l_int_prestamo, "@e", l_intV(l_int_i))
                l_dtt.Rows.Add(l_intV(l_int_i), New Date(2026, 2, 5), 0)
            Next
            Dim l_obj_prestamo As New capadatos.samm_datos.equ_prestamo(l_int_prestamo, 1)

            ' Lending moves each listed tool to the technician's branch, and f_int_idPrestamo then
            ' gives the loan the tool is out on.
            Assert.Equal("", prestamo.f_str_prestar(l_obj_prestamo, l_int_terceroTecnico, l_int_tecnico, l_dtt, "01", "u", 1))
            Assert.Equal(l_int_prestamo, Equipo.f_int_idPrestamo(l_intV(0), "01"))
            Assert.Equal(l_int_tecnico, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_intV(1))))

            ' Devuelta una sola herramienta, el préstamo sigue abierto.
            Dim l_dtt_una As DataTable = l_dtt.Clone() : l_dtt_una.ImportRow(l_dtt.Rows(0))
            ' Clone copies only the columns and ImportRow adds one tool row, so devolver sees just
            ' the first tool.
            Assert.Equal("", Equipo.f_str_devolver(l_obj_prestamo, l_int_bodega, l_dtt_una, "01", "u", 1))
            ' The returned tool no longer belongs to a loan (0), while the tool still out keeps
            ' the loan in state 2.
            Assert.Equal(0, Equipo.f_int_idPrestamo(l_intV(0), "01"))
            Assert.Equal(2, CInt(f_obj_valor("select id_estadoPrestamo from equ_prestamo where id = @id", "@id", l_int_prestamo)))
            Dim l_dtt_otra As DataTable = l_dtt.Clone() : l_dtt_otra.ImportRow(l_dtt.Rows(1))
            ' With the second tool back, the loan moves to state 3 and that tool is at the
            ' warehouse branch again.
            Assert.Equal("", Equipo.f_str_devolver(l_obj_prestamo, l_int_bodega, l_dtt_otra, "01", "u", 1))
            Assert.Equal(3, CInt(f_obj_valor("select id_estadoPrestamo from equ_prestamo where id = @id", "@id", l_int_prestamo)))
            Assert.Equal(l_int_bodega, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_intV(1))))
        End Sub

        ''' <summary>
        ''' Both equipments share a model whose tempario falls under the campaign; the one with a
        ''' campaign work order counts as attended, and the other as pending.
        ''' </summary>
        <Fact>
        Public Sub Campana_SeparaEquiposAtendidosYPendientes()
            Dim l_int_modelo As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 1, @n)", "@n", f_str_nombre("m"))
            ' A tempario item flagged proyectar is linked to the model, and the campaign is
            ' created on that tempario.
            Dim l_int_tempario As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 5, @n)", "@n", f_str_nombre("tp"))
            f_int_nuevo("insert into `cat_catalogo.tempario` (id, eid, active, proyectar) values (@id, '01', 1, 1)", "@id", l_int_tempario)
            f_int_nuevo("insert into `cat_catalogo.equipo_catalogo.tempario` (eid, active, `id_catalogo.equipo`, `id_catalogo.tempario`) values ('01', 1, @m, @t)", "@m", l_int_modelo, "@t", l_int_tempario)
            Dim l_int_a As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, `id_catalogo.equipo`) values ('01', 1, @n, @m)", "@n", f_str_nombre("a"), "@m", l_int_modelo)
            Dim l_int_b As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, `id_catalogo.equipo`) values ('01', 1, @n, @m)", "@n", f_str_nombre("b"), "@m", l_int_modelo)
            Dim l_int_campana As Integer = f_int_nuevo("insert into equ_campana (eid, active, campana, `id_catalogo.tempario`) values ('01', 1, @n, @t)", "@n", f_str_nombre("c"), "@t", l_int_tempario)
            ' Only equipment a gets a work order linked to the campaign, so a is listed with the
            ' second argument False and b with True.
            Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, 2)")
            f_int_nuevo("insert into `doc_documento.ot` (id, eid, active, id_equipo) values (@id, '01', 1, @e)", "@id", l_int_ot, "@e", l_int_a)
            f_int_nuevo("insert into `equ_campana_documento.OT` (eid, active, id_campana, `id_documento.ot`) values ('01', 1, @c, @o)", "@c", l_int_campana, "@o", l_int_ot)

            Dim l_dtt_atendidos As DataTable = Equipo.f_dtt_equiposCampana(l_int_campana, False, "01", "")
            Dim l_dtt_pendientes As DataTable = Equipo.f_dtt_equiposCampana(l_int_campana, True, "01", "")
            Assert.Equal(1, l_dtt_atendidos.Rows.Count)
            Assert.Equal(l_int_a, CInt(l_dtt_atendidos.Rows(0)("id")))
            Assert.Equal(1, l_dtt_pendientes.Rows.Count)
            Assert.Equal(l_int_b, CInt(l_dtt_pendientes.Rows(0)("id")))
            ' For b, the tempario ids come back as text; with a single linked tempario, the text
            ' is exactly its id.
            Assert.Equal(l_int_tempario.ToString(), Equipo.f_str_tempariosXEquipo(l_int_b, "01", 1, True))
        End Sub

        ''' <summary>
        ''' Duplicating refuses a serial already in use, copies the location, and copies components
        ''' under the new equipment with a serial derived from the new one.
        ''' </summary>
        <Fact>
        Public Sub Duplicar_NoRepiteSerialYCopiaLosComponentes()
            Dim l_str_serial As String = f_str_nombre("S")
            Dim l_int_origen As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, equipo_serial, ubicacion) values ('01', 1, 'grúa', @s, 'patio')", "@s", l_str_serial)
            ' A component is a child equipment whose id_equipo points at the origin.
            f_int_nuevo("insert into equ_equipo (eid, active, equipo, equipo_serial, id_equipo) values ('01', 1, 'motor', @s, @p)", "@s", f_str_nombre("M"), "@p", l_int_origen)
            ' f_str_duplicarEquipo returns the new id as text on success and non-numeric text on
            ' failure; reusing the origin's serial fails.
            Assert.False(IsNumeric(Equipo.f_str_duplicarEquipo(l_int_origen, l_str_serial, 1, "01", "u")))

            Dim l_str_nuevo As String = Equipo.f_str_duplicarEquipo(l_int_origen, l_str_serial & "B", 1, "01", "u")
            Assert.True(IsNumeric(l_str_nuevo))
            ' The copy keeps the origin's location, patio.
            Assert.Equal("patio", CStr(f_obj_valor("select ubicacion from equ_equipo where id = @id", "@id", CInt(l_str_nuevo))))
            ' Components are copied in a separate call under the new equipment. The component's
            ' serial is the new parent serial plus a suffix, "-1" for the single component here.
            Assert.Equal("", Equipo.f_str_duplicarEquipos(l_int_origen, CInt(l_str_nuevo), l_str_serial & "B", 1, "01", "u"))
            Assert.Equal(l_str_serial & "B-1", CStr(f_obj_valor("select equipo_serial from equ_equipo where id_equipo = @p", "@p", CInt(l_str_nuevo))))
        End Sub
    End Class

End Namespace
