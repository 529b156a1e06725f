' Covers three parts of the technicians' application. The first moves a work order to its next
' state after a report. The second moves images named in rich text from a temporary folder to the
' report's own folder. The third builds checklists for a branch and for a work order. Each test
' inserts its whole chain of rows first, with unique names, and then calls the samcore factories.
' The checklist test links template, attribute, option, model, equipment, branch and order so that
' every query has rows to join.
Imports Xunit
Imports samcore

Namespace samcore_pruebas

    ''' <summary>Estado de la orden tras reportar, archivos del texto enriquecido y listas de chequeo de la aplicación de técnicos.</summary>
    Public Class PruebasDiarioTecnico

        <Fact>
        Public Sub CambiarEstado_PasaAlSiguienteEstadoSinCerrarNiSalirDeCerrada()
            Dim l_int_tipo As Integer = f_int_insertar("insert into doc_tipoDocumento (eid, active, tipoDocumento) values ('01', 1, @t)", "@t", f_str_unico("OT"))
            ' One new document type gets three states ordered NUE 1, CER 2 and EJE 3, and the
            ' order starts in NUE.
            Dim l_int_nuevo As Integer = f_int_insertar("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, orden) values ('01', 1, @t, 'NUE', 1)", "@t", l_int_tipo)
            f_int_insertar("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, orden) values ('01', 1, @t, 'CER', 2)", "@t", l_int_tipo)
            Dim l_int_ejecucion As Integer = f_int_insertar("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, orden) values ('01', 1, @t, 'EJE', 3)", "@t", l_int_tipo)
            Dim l_int_ot As Integer = f_int_insertar("insert into doc_documento (eid, active, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento) values ('01', 1, @t, 0, @e)", "@t", l_int_tipo, "@e", l_int_nuevo)
            Dim l_obj As IDiarioTecnico = FabricaDiarioTecnico.f_obj_obtenerDiario(1, "01", "")

            ' From order 1 the next state would be CER at 2, but it is skipped and EJE at 3 is
            ' returned. A change therefore does not move an order into the closing state.
            Assert.Equal("EJE", l_obj.f_cambiarEstado(l_int_ot))
            Assert.Equal(l_int_ejecucion, CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_ot)))
            ' Besides updating the order, the change writes one history row for the new state.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_documento_estadoTipoDocumento where id_documento = @id and id_estadoTipoDocumento = @e", "@id", l_int_ot, "@e", l_int_ejecucion)))
            ' Sin estado posterior no cambia.
            Assert.Equal("", l_obj.f_cambiarEstado(l_int_ot))
        End Sub

        <Fact>
        Public Sub TextoEnriquecido_ElArchivoTemporalPasaALaCarpetaDelReporte()
            Dim l_str_temporal As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "archivos", "temp")
            IO.Directory.CreateDirectory(l_str_temporal)
            Dim l_str_archivo As String = f_str_unico("img") & ".png"
            IO.File.WriteAllText(IO.Path.Combine(l_str_temporal, l_str_archivo), "x")
            Dim l_obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(1)
            l_obj_reporte.a_int_id = 987654
            ' There are two images. One is an absolute URL to a file that exists in the temporary
            ' folder; the other is a relative path to a file that does not.
            l_obj_reporte.a_str_trabajos_enriquecido = "<p>ver <img src=""http://sitio/archivos/temp/" & l_str_archivo & """> y <img src=""/archivos/temp/otro_que_no_existe.png""></p>"

            Assert.Equal("", FabricaDiarioTecnico.f_obj_obtenerDiario(1, "01", "").f_str_moverArchivosTextoEnriquecido(l_obj_reporte))
            ' The src of the existing image keeps its scheme and host, and temp is replaced by
            ' ort_reporteTecnico plus the report id. The missing image stays as written, and no
            ' error is returned.
            Assert.Contains("src=""http://sitio/archivos/ort_reporteTecnico/987654/" & l_str_archivo & """", l_obj_reporte.a_str_trabajos_enriquecido)
            Assert.Contains("/archivos/temp/otro_que_no_existe.png", l_obj_reporte.a_str_trabajos_enriquecido)
            Dim l_str_movido As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "archivos", "ort_reporteTecnico", "987654", l_str_archivo)
            Assert.True(IO.File.Exists(l_str_movido))
            ' The file is moved rather than copied, so it exists only in its new place.
            Assert.False(IO.File.Exists(IO.Path.Combine(l_str_temporal, l_str_archivo)))
            ' Only the file is removed; the folder named after the report id remains.
            IO.File.Delete(l_str_movido)
        End Sub

        <Fact>
        Public Sub ListasDeChequeo_DeLaSucursalYDeLaOrdenConLoRegistrado()
            Dim l_int_plantilla As Integer = f_int_insertar("insert into cat_pruebaCheckList (eid, active, pruebaCheckList) values ('01', 1, @p)", "@p", f_str_unico("LTC"))
            Dim l_int_atributo As Integer = f_int_insertar("insert into cat_atributo (eid, active, atributo, id_tipoAtributo) values ('01', 1, 'Presion', 2)")
            f_int_insertar("insert into cat_pruebaCheckList_atributo (eid, active, id_pruebaCheckList, id_atributo, orden) values ('01', 1, @p, @a, 1)", "@p", l_int_plantilla, "@a", l_int_atributo)
            f_int_insertar("insert into equ_opcionAtributo (eid, active, id_atributo, opcionAtributo, orden) values ('01', 1, @a, 'Alta', 1)", "@a", l_int_atributo)
            Dim l_int_modelo As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, @c)", "@c", f_str_unico("MOD"))
            ' The model is tied to the template, so equipment of that model receives the template.
            f_int_insertar("insert into `cat_catalogo.equipo_pruebaCheckList` (eid, active, `id_catalogo.equipo`, id_pruebachecklist) values ('01', 1, @m, @p)", "@m", l_int_modelo, "@p", l_int_plantilla)
            Dim l_int_sucursal As Integer = f_int_insertar("insert into ter_sucursal (eid, active, sucursal) values ('01', 1, @s)", "@s", f_str_unico("SUC"))
            Dim l_int_equipo As Integer = f_int_insertar("insert into equ_equipo (eid, active, equipo, `id_catalogo.equipo`, id_sucursal) values ('01', 1, 'E1', @m, @s)", "@m", l_int_modelo, "@s", l_int_sucursal)
            ' E2 has model 0, so no template reaches it and it must not appear in the branch's
            ' list.
            f_int_insertar("insert into equ_equipo (eid, active, equipo, `id_catalogo.equipo`, id_sucursal) values ('01', 1, 'E2', 0, @s)", "@s", l_int_sucursal)
            Dim l_int_ot As Integer = f_int_insertar("insert into doc_documento (eid, active) values ('01', 1)")
            f_int_insertar("insert into `doc_documento.ot_pruebaCheckList` (eid, active, `id_documento.ot`, id_pruebaCheckList) values ('01', 1, @o, @p)", "@o", l_int_ot, "@p", l_int_plantilla)
            ' A value of 35 is recorded for the attribute, the order and E1, and each of the three
            ' queries below reads it back.
            f_int_insertar("insert into equ_equipoAtributo (eid, active, id_equipo, id_atributo, id_pruebaCheckList, `id_documento.ot`, equipoAtributo, fecha_ff) values ('01', 1, @e, @a, @p, @o, '35', @f)",
                           "@e", l_int_equipo, "@a", l_int_atributo, "@p", l_int_plantilla, "@o", l_int_ot, "@f", New Date(2026, 2, 1))

            Dim l_str_json As String = FServiciosPlantillas.getServiciosPlantillas("01", "", 0).plantillaLtc(CStr(l_int_sucursal))
            Dim l_obj_json As Newtonsoft.Json.Linq.JArray = Newtonsoft.Json.Linq.JArray.Parse(l_str_json)
            Assert.Equal(1, l_obj_json.Count)
            ' The branch gets one template, listing only E1 and carrying the attribute's option
            ' Alta.
            Assert.Equal(l_int_equipo, CInt(l_obj_json(0)("equipos")(0)))
            Assert.Equal("Alta", CStr(l_obj_json(0)("atributos")(0)("opciones")(0)("opcion")))

            ' Given the template, attribute and branch as strings, the value recorded earlier is
            ' returned.
            Dim l_dtt_replicar As DataTable = FServiciosPlantillas.getServiciosPlantillas("01", "", 0).obtenerAtributosAReplicar(CStr(l_int_plantilla), CStr(l_int_atributo), CStr(l_int_sucursal))
            Assert.Equal(1, l_dtt_replicar.Rows.Count)
            Assert.Equal("35", CStr(l_dtt_replicar.Rows(0)("valor")))

            ' The order's checklist joins its template to the attribute name and to the value
            ' recorded for that order.
            Dim l_dtt_lista As DataTable = FServicios.getServicios("01").listaChequeo(l_int_ot)
            Assert.Equal(1, l_dtt_lista.Rows.Count)
            Assert.Equal("Presion", CStr(l_dtt_lista.Rows(0)("atributo")))
            Assert.Equal("35", CStr(l_dtt_lista.Rows(0)("valor")))
        End Sub
    End Class

End Namespace
