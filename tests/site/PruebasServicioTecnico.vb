Imports Xunit

Namespace sitio_pruebas.seguimiento

    ''' <summary>
    ''' Servicio técnico en el sitio en marcha: mover una programación en la grilla de turnos (EditarProgramacion) con sus
    ''' reglas de cruce de horario y de motivo de reagendamiento; firma masiva de reportes técnicos; diseñador de listas de chequeo.
    ''' </summary>
    Public Class PruebasServicioTecnico

        Private Const EDITAR As String = "/forms/seg/asignarTurnos.aspx/EditarProgramacion"

        ''' <summary>Técnico propio de la prueba (sus programaciones no se cruzan con las de otras pruebas).</summary>
        Private Shared Function f_int_tecnico() As Integer
            Dim l_str_nombre As String = "tecnico " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Return f_int_insertar("insert into seg_usuario(eid, uid, active, fechaCreacion, id_usuario_creo, nombre, usuario, id_perfil, id_cargo, habilitado)" &
                                  " values ('01', '', 1, now(), 1, @n, @n, 1, 1, 1)", "@n", l_str_nombre)
        End Function

        Private Shared Function f_int_programacion(ByVal p_int_tecnico As Integer, ByVal p_dat_desde As Date, ByVal p_dbl_horas As Double, ByVal p_int_tipo As Integer) As Integer
            Return f_int_insertar("insert into ort_programacion(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, desde_fh, duracion, id_tipoProgramacion, programacion)" &
                                  " values ('01', '', 1, now(), 1, @u, @desde, @duracion, @tipo, 'prueba')",
                                  "@u", p_int_tecnico, "@desde", p_dat_desde, "@duracion", p_dbl_horas, "@tipo", p_int_tipo)
        End Function

        Private Shared Function f_str_json(ByVal p_int_programacion As Integer, ByVal p_str_fecha As String, ByVal p_int_tecnico As Integer) As String
            Return "{""p_int_idProgramacion"":" & p_int_programacion & ",""p_str_Fecha"":""" & p_str_fecha & """,""p_int_tecnico"":" & p_int_tecnico & "}"
        End Function

        <Fact>
        Public Sub EditarProgramacion_MueveLaProgramacionYGuardaElHistorico()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            Dim l_int_otro As Integer = f_int_tecnico()
            Dim l_int_prog As Integer = f_int_programacion(l_int_tecnico, New Date(2026, 12, 20, 10, 0, 0), 2, 1)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""ok""}", f_str_metodoPagina(l_obj, EDITAR, f_str_json(l_int_prog, "19/12/2026 09:00", l_int_otro)))
            End Using
            Assert.Equal(New Date(2026, 12, 19, 9, 0, 0), CDate(f_obj_sql("select desde_fh from ort_programacion where id = @id", "@id", l_int_prog)))
            Assert.Equal(l_int_otro, CInt(f_obj_sql("select id_usuario from ort_programacion where id = @id", "@id", l_int_prog)))
            Assert.Equal(New Date(2026, 12, 20, 10, 0, 0), CDate(f_obj_sql("select fecha_programacion from ort_programacionHistorico where id_programacion = @id", "@id", l_int_prog)))
            Assert.Equal(l_int_otro, CInt(f_obj_sql("select id_usuario_programado from ort_programacionHistorico where id_programacion = @id", "@id", l_int_prog)))
        End Sub

        <Fact>
        Public Sub EditarProgramacion_CruceConOtraProgramacionDelTecnico_SeRechaza()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            Dim l_int_prog As Integer = f_int_programacion(l_int_tecnico, New Date(2026, 12, 20, 10, 0, 0), 2, 1)
            ' el técnico no está disponible de 8 a 10 del 19 (tipo 3: no disponible)
            f_int_programacion(l_int_tecnico, New Date(2026, 12, 19, 8, 0, 0), 2, 3)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_respuesta As String = f_str_metodoPagina(l_obj, EDITAR, f_str_json(l_int_prog, "19/12/2026 09:00", l_int_tecnico))
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "cruzaHorarioTecnico"), l_str_respuesta)
                ' a las 10 ya no se cruza
                Assert.Equal("{""d"":""ok""}", f_str_metodoPagina(l_obj, EDITAR, f_str_json(l_int_prog, "19/12/2026 10:00", l_int_tecnico)))
            End Using
            Assert.Equal(New Date(2026, 12, 19, 10, 0, 0), CDate(f_obj_sql("select desde_fh from ort_programacion where id = @id", "@id", l_int_prog)))
            Assert.Equal(1L, CLng(f_obj_sql("select count(*) from ort_programacionHistorico where id_programacion = @id", "@id", l_int_prog)))
        End Sub

        <Fact>
        Public Sub EditarProgramacion_AplazarSinMotivoConfigurado_PideElMotivo()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            Dim l_int_prog As Integer = f_int_programacion(l_int_tecnico, New Date(2026, 12, 20, 10, 0, 0), 2, 1)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""requiereMotivoReagendamiento""}", f_str_metodoPagina(l_obj, EDITAR, f_str_json(l_int_prog, "21/12/2026 10:00", l_int_tecnico)))
            End Using
            Assert.Equal(New Date(2026, 12, 20, 10, 0, 0), CDate(f_obj_sql("select desde_fh from ort_programacion where id = @id", "@id", l_int_prog)))
            Assert.Equal(0L, CLng(f_obj_sql("select count(*) from ort_programacionHistorico where id_programacion = @id", "@id", l_int_prog)))
        End Sub

        <Fact>
        Public Sub FirmarReportes_FirmaTodosLosReportesMarcadosYYaNoLosLista()
            Const RUTA As String = "/forms/doc/firmarReportes.aspx"
            Const BUS As String = "ctl00$cph_general$buscarReportes$"
            Const FIRMAR As String = "ctl00$cph_general$busFirmarReportes$"
            Dim l_int_tecnico As Integer = f_int_tecnico()
            Dim l_int_ot As Integer = f_int_ot()
            Dim l_int_numero As Integer = 900000 + New Random().Next(99999)
            f_obj_sql("update doc_documento set documento_numero = @n where id = @id", "@n", l_int_numero, "@id", l_int_ot)
            ' dos visitas del técnico, cada una con su reporte
            Dim l_intV_reportes(1) As Integer
            For l_int_i As Integer = 0 To 1
                l_intV_reportes(l_int_i) = f_int_insertar("insert into ort_reporteTecnico(eid, uid, active, fechaCreacion, reporteTecnico, reporteTecnico_codigo, `id_documento.ot`) values ('01', '', 1, now(), 'reporte prueba', 'RT', @ot)", "@ot", l_int_ot)
                f_int_insertar("insert into ort_programacion(eid, uid, active, id_usuario, desde_fh, duracion, id_tipoProgramacion, id_reporteTecnico, `id_documento.ot`) values ('01', '', 1, @u, now(), 1, 1, @r, @ot)",
                               "@u", l_int_tecnico, "@r", l_intV_reportes(l_int_i), "@ot", l_int_ot)
            Next
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                ' buscar los reportes sin firmar de la OT por su número
                s_superioresSinNulos()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_dic_buscar As New Dictionary(Of String, String) From {{BUS & "txt_documento_numero", CStr(l_int_numero)}, {BUS & "bti_aceptar.x", "1"}, {BUS & "bti_aceptar.y", "1"}}
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, l_dic_buscar)
                Dim l_dic_marcar As New Dictionary(Of String, String) From {{BUS & "bti_siguiente.x", "1"}, {BUS & "bti_siguiente.y", "1"}}
                For Each l_int_reporte As Integer In l_intV_reportes
                    Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "grd_ot_(ctl\d+)_lbl_id""[^>]*>" & l_int_reporte & "<")
                    Assert.True(l_obj_m.Success, "la búsqueda no lista el reporte " & l_int_reporte)
                    l_dic_marcar(BUS & "grd_ot$" & l_obj_m.Groups(1).Value & "$chb_seleccionar") = "on"
                Next
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, l_dic_marcar)
                ' la firma dibujada llega como imagen en data URL
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                    {FIRMAR & "hdd_image", "data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNkYPhfDwAChwGA60e6kgAAAABJRU5ErkJggg=="},
                    {FIRMAR & "bti_aceptar.x", "1"}, {FIRMAR & "bti_aceptar.y", "1"}})
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "confirmarFirmar"), l_str_html)
                For Each l_int_reporte As Integer In l_intV_reportes
                    Assert.Equal(1L, CLng(f_obj_sql("select count(*) from gen_firma where active = 1 and tabla = 'ort_reporteTecnico' and idobjeto = @r", "@r", l_int_reporte)))
                Next
                ' firmados, la búsqueda ya no los trae
                l_str_html = l_obj.f_str_get(RUTA)
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, l_dic_buscar)
                For Each l_int_reporte As Integer In l_intV_reportes
                    Assert.DoesNotMatch("grd_ot_ctl\d+_lbl_id""[^>]*>" & l_int_reporte & "<", l_str_html)
                Next
            End Using
        End Sub

        <Fact>
        Public Sub DisenadorDeListas_CreaLaPlantillaYSuSeccionYLaPaginaLaMuestra()
            Const SERVICIO As String = "/servicios/plantillaCheckList/plantillaCheckList.asmx/f_str_manipularPlantilla"
            Dim l_str_nombre As String = "lista " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_respuesta As String = l_obj.f_str_post(SERVICIO, "", New Dictionary(Of String, String) From {
                    {"p_str_tipoPeticion", "chl"}, {"p_str_json", "{""id"":0,""active"":true,""nombre"":""" & l_str_nombre & """,""codigo"":""LP"",""activo"":true}"}})
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_respuesta, ">ok\|(\d+)<")
                Assert.True(l_obj_m.Success, l_str_respuesta)
                Dim l_int_lista As Integer = CInt(l_obj_m.Groups(1).Value)
                Assert.Equal(l_str_nombre, CStr(f_obj_sql("select pruebaCheckList from cat_pruebaCheckList where id = @id", "@id", l_int_lista)))

                l_str_respuesta = l_obj.f_str_post(SERVICIO, "", New Dictionary(Of String, String) From {
                    {"p_str_tipoPeticion", "scn"}, {"p_str_json", "{""id"":0,""active"":true,""nombre"":""seccion " & l_str_nombre & """,""codigo"":""S1"",""orden"":1,""id_pruebaChecklist"":" & l_int_lista & "}"}})
                l_obj_m = Text.RegularExpressions.Regex.Match(l_str_respuesta, ">ok\|(\d+)<")
                Assert.True(l_obj_m.Success, l_str_respuesta)
                Assert.Equal("seccion " & l_str_nombre, CStr(f_obj_sql("select seccionAtributo from cat_seccionAtributo where id = @id", "@id", CInt(l_obj_m.Groups(1).Value))))

                Dim l_str_html As String = l_obj.f_str_get("/forms/samm/checkdest.aspx?id=" & l_int_lista)
                Assert.Equal("/forms/samm/checkdest.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains(l_str_nombre, l_str_html)
            End Using
        End Sub

        <Fact>
        Public Sub DisenadorDeListas_SinNombre_SeRechaza()
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_respuesta As String = l_obj.f_str_post("/servicios/plantillaCheckList/plantillaCheckList.asmx/f_str_manipularPlantilla", "", New Dictionary(Of String, String) From {
                    {"p_str_tipoPeticion", "chl"}, {"p_str_json", "{""id"":0,""active"":true,""nombre"":"""",""codigo"":""LP"",""activo"":true}"}})
                Assert.Contains("El nombre de la plantilla es obligatorio", l_str_respuesta)
            End Using
        End Sub

    End Class

End Namespace
