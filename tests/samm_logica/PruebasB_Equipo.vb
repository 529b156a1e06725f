' Exercises the Equipo logic for equipment with an hour meter against the database. Each test
' creates its own rows with f_int_nuevo, calls the Equipo methods, then reads columns back with
' f_obj_valor to check what was written. f_int_equipoConHorometro is the shared setup. Most tests
' first store a baseline reading with f_str_actualizarHorometro, because later overhaul,
' installation and correction calls are checked against the previous reading. The tests cover
' overhaul cycles, mounting one equipment on another, installation from a work order, correcting a
' reading in place, and building the serial-model-brand name.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Overhaul, montaje e instalación de equipos (Equipo).</summary>
    Public Class PruebasB_Equipo

        ''' <summary>
        ''' Creates a model in cat_catalogo, then a `cat_catalogo.equipo` row that reuses the
        ''' model's id and has manejaHorometro set, then an equipment of that model; the id from the
        ''' last insert is the equipment's. Branch and third party stay at 0.
        ''' </summary>
        Private Shared Function f_int_equipoConHorometro() As Integer
            Dim l_int_modelo As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 1, @n)", "@n", f_str_nombre("m"))
            f_int_nuevo("insert into `cat_catalogo.equipo` (id, eid, active, manejaHorometro) values (@id, '01', 1, 1)", "@id", l_int_modelo)
            Return f_int_nuevo("insert into equ_equipo (eid, active, equipo, `id_catalogo.equipo`, id_sucursal, id_tercero) values ('01', 1, @n, @m, 0, 0)", "@n", f_str_nombre("eq"), "@m", l_int_modelo)
        End Function

        ''' <summary>
        ''' Takes one equipment through two overhaul cycles. The baseline is 4000, so an overhaul at
        ''' 3000 is refused. One at 5000 is accepted and resets horometroActual to 0. A later
        ''' reading of 300 is allowed, and the accumulated value is the closed cycle plus the
        ''' current reading: 5000 + 300 = 5300.
        ''' </summary>
        <Fact>
        Public Sub Overhaul_ConReinicio_CierraElCicloYElHorometroArrancaEnLaNuevaLectura()
            Dim l_int_equipo As Integer = f_int_equipoConHorometro()
            Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, documento) values ('01', 1, @n)", "@n", f_str_nombre("ot"))
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 4000.0, New Date(2026, 1, 1), 1, enu_tipoTraza.horometroAction))
            ' La lectura del overhaul no puede ser menor que la anterior.
            Assert.NotEqual("", Equipo.f_str_registrarOverhall(l_int_equipo, l_int_ot, True, True, True, "3000", "0", New Date(2026, 2, 1), "", 1, "u", "01"))

            ' Same work order and date as the refused call, but 5000 is not below the 4000
            ' baseline, so it goes through.
            Assert.Equal("", Equipo.f_str_registrarOverhall(l_int_equipo, l_int_ot, True, True, True, "5000", "0", New Date(2026, 2, 1), "motor", 1, "u", "01"))
            ' With the reset flag on, the current reading starts over at zero instead of keeping
            ' 5000.
            Assert.Equal(0.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))
            ' The saved cycle is found by its work order: f_obj_overhallExistenteOT returns the
            ' cycle row, and f_int_overhallExistente gives a positive id for the same order.
            Dim l_obj_ciclo As capadatos.samm_datos.equ_cicloHorometro = Equipo.f_obj_overhallExistenteOT(l_int_ot, "01")
            Assert.NotNull(l_obj_ciclo)
            Assert.True(l_obj_ciclo.a_bol_reiniciarHorometro)
            Assert.True(Equipo.f_int_overhallExistente(l_int_ot, "01") > 0)
            ' Una orden de trabajo registra un solo overhaul.
            Assert.NotEqual("", Equipo.f_str_registrarOverhall(l_int_equipo, l_int_ot, True, True, True, "5000", "0", New Date(2026, 2, 1), "", 1, "u", "01"))

            ' Tras el reinicio se aceptan lecturas bajas y las horas acumuladas suman el ciclo cerrado.
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 300.0, New Date(2026, 3, 1), 1, enu_tipoTraza.horometroAction))
            Assert.Equal("5300", Equipo.f_dbl_horometroAcumulado(New capadatos.samm_datos.equ_equipo(l_int_equipo, 1)))
            ' El segundo ciclo empieza en la lectura del reinicio.
            Assert.Equal("", Equipo.f_str_registrarOverhall(l_int_equipo, 0, False, True, True, "1000", "0", New Date(2026, 4, 1), "", 1, "u", "01"))
            ' A second reset with no work order (0) closes the running cycle at 1000, so the total
            ' is 5000 + 1000 = 6000; the earlier 300 reading is not added on top.
            Assert.Equal("6000", Equipo.f_dbl_horometroAcumulado(New capadatos.samm_datos.equ_equipo(l_int_equipo, 1)))
        End Sub

        ''' <summary>
        ''' Mounts a component on a parent and checks that the component takes the parent's branch
        ''' and location, and that the reverse mount is refused.
        ''' </summary>
        <Fact>
        Public Sub Montaje_NoAceptaCiclos_YElComponenteTomaLaUbicacionDelPadre()
            Dim l_int_padre As Integer = f_int_equipoConHorometro()
            Dim l_int_hijo As Integer = f_int_equipoConHorometro()
            Dim l_int_tercero As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            Dim l_int_sucursal As Integer = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, @n, @t)", "@n", f_str_nombre("s"), "@t", l_int_tercero)
            ' Gives the parent a branch, a third party and a location so the test can see them
            ' copied onto the component.
            f_obj_valor("update equ_equipo set id_sucursal = @s, id_tercero = @t, ubicacion = 'bahía 3' where id = @id", "@s", l_int_sucursal, "@t", l_int_tercero, "@id", l_int_padre)
            Dim l_obj_hijo As New capadatos.samm_datos.equ_equipo(l_int_hijo, 1)

            ' After the movement and f_str_actualizarDetalleEquipos, f_int_idEquipoEnMontaje
            ' reports the parent, the component carries the parent's branch and location, and the
            ' component's trace names the parent in id_equipo_padre.
            Assert.Equal("", Equipo.f_str_registrarMovimientoHaciaEquipo(l_obj_hijo, l_int_padre, 0, 0, New Date(2026, 1, 5), "montaje", 1, 0, 0))
            Assert.Equal("", Equipo.f_str_actualizarDetalleEquipos(l_int_hijo, l_int_padre, 1))
            Assert.Equal(l_int_padre, Equipo.f_int_idEquipoEnMontaje(l_int_hijo, "01"))
            Assert.Equal(l_int_sucursal, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_int_hijo)))
            Assert.Equal("bahía 3", CStr(f_obj_valor("select ubicacion from equ_equipo where id = @id", "@id", l_int_hijo)))
            Assert.Equal(l_int_padre, CInt(f_obj_valor("select id_equipo_padre from equ_trazabilidad where id_equipo = @id", "@id", l_int_hijo)))
            ' El padre no se puede montar en su propio componente.
            Assert.NotEqual("", Equipo.f_str_registrarMovimientoHaciaEquipo(New capadatos.samm_datos.equ_equipo(l_int_padre, 1), l_int_hijo, 0, 0, New Date(2026, 1, 6), "", 1, 0, 0))
            ' The refused mount leaves the parent unmounted, so it still reports 0.
            Assert.Equal(0, Equipo.f_int_idEquipoEnMontaje(l_int_padre, "01"))
        End Sub

        ''' <summary>
        ''' Installation from a work order, checked against a baseline of 200: a reading of 150
        ''' stops it, while 250 is accepted and stored.
        ''' </summary>
        <Fact>
        Public Sub InstalacionDesdeOT_GuardaUbicacionTrazaYLectura()
            Dim l_int_equipo As Integer = f_int_equipoConHorometro()
            Dim l_int_tercero As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            Dim l_int_sucursal As Integer = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, @n, @t)", "@n", f_str_nombre("s"), "@t", l_int_tercero)
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 200.0, New Date(2026, 1, 1), 1, enu_tipoTraza.horometroAction))
            Dim l_obj_equipo As New capadatos.samm_datos.equ_equipo(l_int_equipo, 1)
            ' The location is set only on the object passed in, yet it ends up in
            ' equ_equipo.ubicacion, so the installation writes the location from that object.
            l_obj_equipo.a_str_ubicacion = "planta norte"

            ' Una lectura menor que la anterior detiene la instalación.
            Assert.NotEqual("", Equipo.f_str_registrarInstalacionOTraslado(l_obj_equipo, l_int_tercero, l_int_sucursal, 0, New Date(2026, 1, 10), "", 1, "150", "u", "01", True, False))
            ' 250 is above the 200 baseline, so the call moves the equipment to the given branch,
            ' stores 250 as horometroActual, and writes an Instalacion trace. The trace text is
            ' the observation "arranque", which is how the last assertion finds it.
            Assert.Equal("", Equipo.f_str_registrarInstalacionOTraslado(l_obj_equipo, l_int_tercero, l_int_sucursal, 0, New Date(2026, 1, 10), "arranque", 1, "250", "u", "01", True, False))

            Assert.Equal(l_int_sucursal, CInt(f_obj_valor("select id_sucursal from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal("planta norte", CStr(f_obj_valor("select ubicacion from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(250.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(CInt(enu_tipoTrazabilidadOT.Instalacion), CInt(f_obj_valor("select id_tipoTrazabilidad from equ_trazabilidad where id_equipo = @id and trazabilidad = 'arranque'", "@id", l_int_equipo)))
        End Sub
        ''' <summary>
        ''' Correcting a reading edits the existing trace instead of adding one, and the new value
        ''' is checked against the other traces. With readings of 100 and 200, correcting the 200
        ''' trace to 90 falls below 100 and fails, while 150 lies between the two and succeeds.
        ''' </summary>
        <Fact>
        Public Sub Horometro_CorregirUnaTrazaNoCreaOtraYValidaContraLasDemas()
            Dim l_int_equipo As Integer = f_int_equipoConHorometro()
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 100.0, New Date(2026, 1, 1), 1, enu_tipoTraza.horometroAction))
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 200.0, New Date(2026, 1, 10), 1, enu_tipoTraza.horometroAction))
            ' The trace to correct is picked by its reading; with readings of 100 and 200 this
            ' query matches one row.
            Dim l_int_traza As Integer = CInt(f_obj_valor("select id from equ_trazabilidad where id_equipo = @e and horometro = 200", "@e", l_int_equipo))
            Dim l_int_estado As Integer = f_int_nuevo("insert into equ_estadoEquipo (eid, active, estadoEquipo) values ('01', 1, @n)", "@n", f_str_nombre("est"))

            ' La corrección no puede quedar por debajo de la lectura anterior.
            Assert.NotEqual("", Equipo.f_str_actualizarHorometro(l_int_equipo, l_int_traza, "90", New Date(2026, 1, 10), 1, 0, "", 0, 0, l_int_estado))
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, l_int_traza, "150", New Date(2026, 1, 10), 1, 0, "", 0, 0, l_int_estado))
            ' Two active traces remain after the correction, so this overload, given a trace id,
            ' updated that trace in place.
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from equ_trazabilidad where id_equipo = @e and active = 1", "@e", l_int_equipo)))
            Assert.Equal(150.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))
            ' The correction also gives the equipment the state passed as the last argument.
            Assert.Equal(l_int_estado, CInt(f_obj_valor("select id_estadoEquipo from equ_equipo where id = @id", "@id", l_int_equipo)))
        End Sub
        ''' <summary>
        ''' f_str_CMM builds the name as bracketed serial, model and brand. Given an equipment id,
        ''' it reads the stored serial S-77. Given a serial, a model and an eid, it uses the serial
        ''' passed in, so S-78 appears even though no equipment has that serial.
        ''' </summary>
        <Fact>
        Public Sub NombreCMM_SeArmaConSerialModeloYMarca()
            Dim l_int_marca As Integer = f_int_nuevo("insert into cat_marca (eid, active, marca) values ('01', 1, 'Acme')")
            Dim l_int_modelo As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 1, 'X9')")
            ' The equipment-model row reuses the cat_catalogo id and points at the brand; both
            ' catalogue rows are named X9, which is the middle bracket.
            f_int_nuevo("insert into `cat_catalogo.equipo` (id, eid, active, `catalogo.equipo`, id_marca) values (@id, '01', 1, 'X9', @m)", "@id", l_int_modelo, "@m", l_int_marca)
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, equipo_serial, `id_catalogo.equipo`) values ('01', 1, 'x', 'S-77', @m)", "@m", l_int_modelo)

            Assert.Equal("[S-77][X9][Acme]", Equipo.f_str_CMM(l_int_equipo, enu_cmm_procedimiento.EnService))
            Assert.Equal("[S-78][X9][Acme]", Equipo.f_str_CMM("S-78", l_int_modelo, "01"))
        End Sub
    End Class

End Namespace
