' Tests Documento's workflow rules against rows inserted straight into the database for eid '01'.
' They cover finding states by code, choosing a subtype's initial state, and computing a due time
' from a priority or an equipment contract. They also cover saving items and rolling them up into
' document totals, and changing state under profile and notes checks. Each test makes its own
' document type through f_int_tipoDocumento and hangs its states, subtypes, priorities and
' contracts on it, so tests do not see each other's rows. The last test checks that
' enu_tipoDocumento names match document subtable names.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Estados, estado inicial, fecha límite, edición y totales de documentos (Documento).</summary>
    Public Class PruebasDocumento

        ''' <summary>
        ''' Adds a state that uses its code as its display name. orden decides which state is
        ''' initial, and edita set to 1 or 0 says whether documents in that state may be edited.
        ''' </summary>
        Private Function f_int_estado(ByVal p_int_tipo As Integer, ByVal p_str_codigo As String, ByVal p_int_orden As Integer, ByVal p_int_edita As Integer) As Integer
            Return f_int_nuevo("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, estadoTipoDocumento, orden, editaDocumento) values ('01', 1, @t, @c, @c, @o, @e)",
                               "@t", p_int_tipo, "@c", p_str_codigo, "@o", p_int_orden, "@e", p_int_edita)
        End Function

        Private Function f_int_subtipo(ByVal p_int_tipo As Integer) As Integer
            ' Adds a subtype with prefix 'PR', a counter at 0 and a name no other test uses.
            Return f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, prefijo, consecutivo) values ('01', 1, @t, @n, 'PR', 0)", "@t", p_int_tipo, "@n", f_str_nombre("st"))
        End Function

        <Fact>
        Public Sub EstadoPorCodigo_YEstadoInicialDelSubtipo()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            ' CER is inserted first with the highest order, so the initial-state checks depend on
            ' the orden column and not on insertion order or id.
            Dim l_int_cerrado As Integer = f_int_estado(l_int_tipo, "CER", 3, 0)
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipo, "NUE", 1, 1)
            Dim l_int_aprobado As Integer = f_int_estado(l_int_tipo, "APR", 2, 1)
            Dim l_int_subtipo As Integer = f_int_subtipo(l_int_tipo)

            Assert.Equal(l_int_aprobado, Documento.f_int_estadoDocumento("APR", l_int_tipo, "01"))
            ' An unknown code returns 0 rather than raising an error.
            Assert.Equal(0, Documento.f_int_estadoDocumento("XXX", l_int_tipo, "01"))
            ' Sin estados asignados al subtipo, el inicial es el de menor orden del tipo.
            Assert.Equal(l_int_nuevo, Documento.f_int_estadoInicial(l_int_subtipo, "01"))

            ' Con estados asignados al subtipo, el de menor orden entre ellos.
            Dim l_int_subtipo2 As Integer = f_int_subtipo(l_int_tipo)
            ' Only CER (order 3) and APR (order 2) are linked. NUE has the type's lowest order but
            ' is not linked, so expecting APR shows that the subtype's own list takes precedence.
            For Each l_int_estado As Integer In {l_int_cerrado, l_int_aprobado}
                f_int_nuevo("insert into doc_estadoTipoDocumento_subtipoDocumento (eid, active, id_estadoTipoDocumento, id_subtipoDocumento) values ('01', 1, @e, @s)", "@e", l_int_estado, "@s", l_int_subtipo2)
            Next
            Assert.Equal(l_int_aprobado, Documento.f_int_estadoInicial(l_int_subtipo2, "01"))
        End Sub

        <Fact>
        Public Sub DocumentoEnEstadoQueNoEdita_NoSePuedeEditar()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipo, "NUE", 1, 1)
            Dim l_int_cerrado As Integer = f_int_estado(l_int_tipo, "CER", 2, 0)
            ' One document sits in the editable NUE state and one in the non-editable CER state.
            Dim l_int_abierto As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_estadoTipoDocumento) values ('01', 1, @t, @e)", "@t", l_int_tipo, "@e", l_int_nuevo)
            Dim l_int_cerradoDoc As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_estadoTipoDocumento) values ('01', 1, @t, @e)", "@t", l_int_tipo, "@e", l_int_cerrado)

            ' The check accepts either a document id or a loaded doc_documento, and both forms are
            ' exercised here.
            Assert.True(Documento.f_bln_puedeEditar(l_int_abierto))
            Assert.False(Documento.f_bln_puedeEditar(New capadatos.samm_datos.doc_documento(l_int_cerradoDoc, 1)))
        End Sub

        <Fact>
        Public Sub FechaLimite_HorasDeLaPrioridadODelContratoDelEquipo()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            ' This priority allows eight response hours.
            Dim l_int_prioridad As Integer = f_int_nuevo("insert into doc_prioridadDocumento (eid, active, id_tipoDocumento, prioridadDocumento, tiempoRespuesta) values ('01', 1, @t, 'Alta', 8)", "@t", l_int_tipo)
            Dim l_dat_fecha As New Date(2026, 3, 2, 9, 0, 0)

            ' Equipment id -1 has no contract, so the priority's own eight hours apply: a 9:00
            ' start gives a 17:00 limit.
            Assert.Equal(l_dat_fecha.AddHours(8), Documento.f_dat_fechaLimite(l_int_prioridad, l_dat_fecha, New capadatos.samm_datos.equ_equipo(-1, 1)))

            ' El equipo está en un contrato vigente que da 2 horas para esa prioridad.
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo) values ('01', 1, @n)", "@n", f_str_nombre("eq"))
            ' The contract runs from ten days before today to ten days after, so it is current
            ' whenever the test runs.
            Dim l_int_contrato As Integer = f_int_nuevo("insert into cnt_contrato (eid, active, contrato, fechaInicio_ff, fechaFin_ff) values ('01', 1, @n, @i, @f)", "@n", f_str_nombre("c"), "@i", Today.AddDays(-10), "@f", Today.AddDays(10))
            f_int_nuevo("insert into cnt_contratoEquipo (eid, active, id_contrato, id_equipo) values ('01', 1, @c, @e)", "@c", l_int_contrato, "@e", l_int_equipo)
            ' This row gives the contract two hours for the same priority.
            f_int_nuevo("insert into cnt_tiempoRespuesta (eid, active, id_contrato, id_prioridadDocumento, tiempoLimite) values ('01', 1, @c, @p, 2)", "@c", l_int_contrato, "@p", l_int_prioridad)

            ' The contract's two hours replace the priority's eight: 9:00 becomes 11:00.
            Assert.Equal(l_dat_fecha.AddHours(2), Documento.f_dat_fechaLimite(l_int_prioridad, l_dat_fecha, New capadatos.samm_datos.equ_equipo(l_int_equipo, 1)))
            Dim l_dtt_contratos As DataTable = Nothing
            ' The DataTable is passed ByRef and filled with the equipment's current contracts. Its
            ' first row is the contract created above.
            Assert.True(Equipo.f_bln_enContrato(New capadatos.samm_datos.equ_equipo(l_int_equipo, 1), l_dtt_contratos))
            Assert.Equal(l_int_contrato, CInt(l_dtt_contratos.Rows(0)("id_contrato")))
        End Sub

        <Fact>
        Public Sub GuardarItem_CalculaValoresYTotalizaElDocumento()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_int_documento As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, @t)", "@t", l_int_tipo)
            ' Each array holds quantity, unit price, discount percent and VAT percent.
            For Each l_dblV As Double() In {New Double() {2, 100, 10, 19}, New Double() {1, 50, 0, 0}}
                Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(1)
                l_obj_item.a_int_id_documento = l_int_documento
                l_obj_item.a_str_itemDocumento = "ítem"
                l_obj_item.a_dbl_cantidadPlaneado = l_dblV(0)
                l_obj_item.a_dbl_valorUnitarioPlaneado = l_dblV(1)
                l_obj_item.a_dbl_porcdto = l_dblV(2)
                l_obj_item.a_dbl_porciva = l_dblV(3)
                ' An empty string means saved. The next assertion shows that saving writes the new
                ' id back into the item object.
                Assert.Equal("", Documento.f_str_guardarItemDocumento(l_obj_item, True, "", "01", 1, True, 0, ""))
                Assert.True(l_obj_item.a_int_id > 0)
            Next

            ' 2 x 100 - 10 % = 180 + 19 % = 214.2 ; más 1 x 50 sin iva.
            Assert.Equal(230.0, CDbl(f_obj_valor("select subtotalPlaneado from doc_documento where id = @id", "@id", l_int_documento)), 6)
            ' VAT is 19 % of the discounted 180, which is 34.2. The second item adds no VAT, so
            ' the subtotal is 180 + 50 = 230, before VAT.
            Assert.Equal(34.2, CDbl(f_obj_valor("select ivaPlaneado from doc_documento where id = @id", "@id", l_int_documento)), 6)
            ' The total is subtotal plus VAT: 230 + 34.2 = 264.2.
            Assert.Equal(264.2, CDbl(f_obj_valor("select totalPlaneado from doc_documento where id = @id", "@id", l_int_documento)), 6)
        End Sub

        <Fact>
        Public Sub CambioDeEstado_ValidaObservacionYPerfil_GuardaCierreEHistorico()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipo, "NUE", 1, 1)
            ' Inserted directly so observacionesObligatorio can be set to 1, which f_int_estado
            ' does not set.
            Dim l_int_cerrado As Integer = f_int_nuevo("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, orden, editaDocumento, observacionesObligatorio) values ('01', 1, @t, 'CER', 3, 0, 1)", "@t", l_int_tipo)
            Dim l_int_aprobado As Integer = f_int_estado(l_int_tipo, "APR", 2, 1)
            Dim l_int_perfil As Integer = f_int_nuevo("insert into seg_perfil (eid, active, perfil) values ('01', 1, @n)", "@n", f_str_nombre("p"))
            Dim l_int_otroPerfil As Integer = f_int_nuevo("insert into seg_perfil (eid, active, perfil) values ('01', 1, @n)", "@n", f_str_nombre("p"))
            ' APR is tied only to the other profile, while the user below holds l_int_perfil.
            f_int_nuevo("insert into doc_estadoTipoDocumento_perfil (eid, active, id_estadoTipoDocumento, id_perfil) values ('01', 1, @e, @p)", "@e", l_int_aprobado, "@p", l_int_otroPerfil)
            Dim l_int_usuario As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario, id_perfil) values ('01', 1, @n, @p)", "@n", f_str_nombre("u"), "@p", l_int_perfil)
            Dim l_int_id As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_estadoTipoDocumento) values ('01', 1, @t, @e)", "@t", l_int_tipo, "@e", l_int_nuevo)
            Dim l_doc As New capadatos.samm_datos.doc_documento(l_int_id, 1)
            Dim l_obj_logica As New Documento()

            ' El estado APR solo lo puede usar el otro perfil.
            Assert.NotEqual("", l_obj_logica.f_str_cambiarEstadoDocumento(l_doc, l_int_aprobado, "01", "", l_int_usuario, "01", "01"))
            ' CER exige observaciones.
            Assert.NotEqual("", l_obj_logica.f_str_cambiarEstadoDocumento(l_doc, l_int_cerrado, "01", "", l_int_usuario, "01", "01", ""))
            ' Both rejected changes left the document in NUE, so a failed validation writes
            ' nothing.
            Assert.Equal(l_int_nuevo, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_id)))

            ' With notes and a closing date the move to CER succeeds. The date goes to
            ' fechaCierre_ff and the notes to the history row for that state.
            Assert.Equal("", l_obj_logica.f_str_cambiarEstadoDocumento(l_doc, l_int_cerrado, "01", "", l_int_usuario, "01", "01", "terminado", New Date(2026, 2, 3)))
            Assert.Equal(l_int_cerrado, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_id)))
            Assert.Equal(New Date(2026, 2, 3), CDate(f_obj_valor("select fechaCierre_ff from doc_documento where id = @id", "@id", l_int_id)))
            Assert.Equal("terminado", CStr(f_obj_valor("select notas from doc_documento_estadoTipoDocumento where id_documento = @id and id_estadoTipoDocumento = @e", "@id", l_int_id, "@e", l_int_cerrado)))
            ' Desde CER, los estados a los que puede pasar para el perfil del usuario: NUE (APR es del otro perfil).
            Dim l_dtt As DataTable = Documento.f_dtt_estadosDocumentoActual(l_int_id, l_int_usuario, "01", l_int_perfil)
            ' NUE is the only state offered: CER is the current state, and APR is limited to the
            ' other profile.
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal(l_int_nuevo, CInt(l_dtt.Rows(0)("id")))
        End Sub

        <Fact>
        Public Sub TipoDocumento_ElNombreEsElDeLaTablaDelDocumento()
            ' Las páginas arman "doc_documento_" & nombre del tipo: cada id da el nombre de su subtabla aunque tenga sinónimos.
            Dim l_dic As New Dictionary(Of Integer, String) From {{1, "solicitud"}, {2, "ot"}, {3, "requisicion"}, {4, "cotizacion"}, {5, "entrada"},
                                                                 {6, "salida"}, {7, "ordenCompra"}, {8, "traslado"}, {9, "alquiler"}, {11, "gasto"}}
            ' Each key cast to the enum must print exactly the name of its subtable.
            For Each l_par In l_dic
                Assert.Equal(l_par.Value, CType(l_par.Key, enu_tipoDocumento).ToString())
            Next
            ' OrdenTrabajo has the same value as ot. The loop above still requires the value to
            ' print as "ot".
            Assert.Equal(CInt(enu_tipoDocumento.ot), CInt(enu_tipoDocumento.OrdenTrabajo))
        End Sub
    End Class

End Namespace
