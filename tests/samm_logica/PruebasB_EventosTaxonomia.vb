' Tests availability events from Produccion and the object taxonomy from Taxonomia against the
' database. f_obj_evento builds an unsaved stop event for one equipment. The first test traces
' that event with a reading, checks it for overlap with other events, and deletes it to see the
' equipment's reading roll back. The second test builds a three-level taxonomy (client, branch,
' equipment) and checks the path string Taxonomia suggests, labels, filters, stores and clears.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Eventos de disponibilidad de equipos (Produccion) y taxonomía de objetos (Taxonomia).</summary>
    Public Class PruebasB_EventosTaxonomia

        ''' <summary>
        ''' The end of the interval goes into a_dat_duracion_hh, and the overlap check reads it as
        ''' an end time: 11:00-13:00 clashes with 10:00-12:00.
        ''' </summary>
        Private Shared Function f_obj_evento(ByVal p_int_equipo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date) As capadatos.samm_datos.dis_evento
            Dim l_obj As New capadatos.samm_datos.dis_evento(1)
            l_obj.a_int_id_equipo = p_int_equipo
            l_obj.a_dat_fechaHoraInicio_ff = p_dat_inicio
            l_obj.a_dat_duracion_hh = p_dat_fin
            l_obj.a_str_evento = "parada"
            Return l_obj
        End Function

        <Fact>
        Public Sub Evento_GuardaSuTrazaYNoSeCruzaConOtro()
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo) values ('01', 1, @n)", "@n", f_str_nombre("eq"))
            ' The 500 baseline is what later readings are checked against, and what the equipment
            ' returns to when the event is deleted.
            Assert.Equal("", Equipo.f_str_actualizarHorometro(l_int_equipo, 500.0, New Date(2026, 3, 1), 1, enu_tipoTraza.horometroAction))

            Dim l_obj_primero As capadatos.samm_datos.dis_evento = f_obj_evento(l_int_equipo, New Date(2026, 3, 5, 10, 0, 0), New Date(2026, 3, 5, 12, 0, 0))
            ' Una lectura menor que la anterior no deja trazar el evento.
            Assert.Equal("horometroInvalido", Produccion.f_str_crearTrazaEvento(l_obj_primero, "400", 1, 0, "u", "01", 0, 0))
            ' The refused trace still leaves the event with an id, so the retry with 520 works on
            ' the same event.
            Assert.True(l_obj_primero.a_int_id > 0)
            Assert.Equal("", Produccion.f_str_crearTrazaEvento(l_obj_primero, "520", 1, 0, "u", "01", 0, 0))
            Assert.Equal(520.0, Produccion.f_dbl_horometroEvento(l_obj_primero.a_int_id, "01"))
            Assert.Equal(520.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))

            ' 11:00-13:00 overlaps the saved 10:00-12:00 and is reported. 12:00-14:00 only touches
            ' its end and is accepted, so intervals that meet at a boundary do not clash.
            Assert.Equal("cruceNoDisponibilidad", Produccion.f_str_CruceEvento(f_obj_evento(l_int_equipo, New Date(2026, 3, 5, 11, 0, 0), New Date(2026, 3, 5, 13, 0, 0)), "01"))
            Assert.Equal("", Produccion.f_str_CruceEvento(f_obj_evento(l_int_equipo, New Date(2026, 3, 5, 12, 0, 0), New Date(2026, 3, 5, 14, 0, 0)), "01"))

            ' Al eliminar el evento, el equipo vuelve a la lectura anterior.
            Assert.Equal("", Produccion.f_str_eliminarEvento(l_obj_primero.a_int_id.ToString(), "01", 1))
            Assert.Equal(500.0, CDbl(f_obj_valor("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))
        End Sub

        <Fact>
        Public Sub Taxonomia_SugiereLaRutaDelEquipoYGuardaLaDelObjeto()
            ' Deactivates any equipment-flagged taxonomy levels already present, so the suggested
            ' path is built only from the levels created here.
            f_obj_valor("update tax_nivelTax set active = 0 where esEquipo = 1")
            ' Each level names its parent level (id_nivelTax), a table and its display column.
            ' Cliente is the root with parent 0, and Equipo is the only level flagged esEquipo.
            Dim l_int_nivelCliente As Integer = f_int_nuevo("insert into tax_nivelTax (eid, active, nivelTax, id_nivelTax, tabla, columnaPrincipal, esEquipo) values ('01', 1, 'Cliente', 0, 'ter_tercero', 'tercero', 0)")
            Dim l_int_nivelSede As Integer = f_int_nuevo("insert into tax_nivelTax (eid, active, nivelTax, id_nivelTax, tabla, columnaPrincipal, esEquipo) values ('01', 1, 'Sede', @p, 'ter_sucursal', 'sucursal', 0)", "@p", l_int_nivelCliente)
            Dim l_int_nivelEquipo As Integer = f_int_nuevo("insert into tax_nivelTax (eid, active, nivelTax, id_nivelTax, tabla, columnaPrincipal, esEquipo) values ('01', 1, 'Equipo', @p, 'equ_equipo', 'equipo', 1)", "@p", l_int_nivelSede)
            Dim l_str_cliente As String = f_str_nombre("cli")
            Dim l_int_tercero As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", l_str_cliente)
            Dim l_int_sede As Integer = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, 'norte', @t)", "@t", l_int_tercero)
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, id_sucursal) values ('01', 1, 'grúa 7', @s)", "@s", l_int_sede)
            Dim l_obj As New Taxonomia()

            Dim l_str_ruta As String = l_obj.f_str_retornarTaxonomiaSugerida(l_int_equipo, 1, "01")
            ' The path is a pipe-separated list of level,id pairs that starts at the root 0,0. It
            ' runs from the client (the branch's third party) through the branch down to the
            ' equipment.
            Assert.Equal("0,0|" & l_int_nivelCliente & "," & l_int_tercero & "|" & l_int_nivelSede & "," & l_int_sede & "|" & l_int_nivelEquipo & "," & l_int_equipo, l_str_ruta)
            ' The label joins each level's display column with " / ".
            Assert.Equal(l_str_cliente & " / norte / grúa 7", l_obj.f_str_retornarEtiquetaNivel(l_str_ruta, 1, "01"))
            ' Bajo el cliente solo aparecen sus sedes.
            Dim l_dtt As DataTable = l_obj.f_dtt_retornarDatosNivel("0,0|" & l_int_nivelCliente & "," & l_int_tercero, "01")
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal(l_int_sede, CInt(l_dtt.Rows(0)("id")))

            ' The path is stored against a table name and a record id. Saving the bare root 0,0
            ' clears it, so reading it back then gives an empty string.
            Assert.Equal("", l_obj.f_str_guardarTaxonomia(l_str_ruta, "doc_documento.ot", 123, 1, "u", "01"))
            Assert.Equal(l_str_ruta, l_obj.f_str_devolverTaxonomia("doc_documento.ot", 123, "01"))
            Assert.Equal("", l_obj.f_str_guardarTaxonomia("0,0", "doc_documento.ot", 123, 1, "u", "01"))
            Assert.Equal("", l_obj.f_str_devolverTaxonomia("doc_documento.ot", 123, "01"))
        End Sub
    End Class

End Namespace
