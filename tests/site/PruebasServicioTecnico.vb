Imports Xunit

Namespace sitio_pruebas.seguimiento

    ''' <summary>
    ''' Servicio técnico en el sitio en marcha: mover una programación en la grilla de turnos (EditarProgramacion) con sus
    ''' reglas de cruce de horario y de motivo de reagendamiento; firma masiva de reportes técnicos; diseñador de listas de chequeo;
    ''' avance y compresión del reporte masivo de OTs; cronograma de mantenimiento de contratos (semana y corrimiento de visitas);
    ''' asistente del plan de visitas del contrato.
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

        ' El reporte técnico valida el horario propuesto con su método de página f_str_validarHorario, que llama el control de
        ' duración al cambiarla (f_str_calculaCruceDisp, con el campo de los técnicos): avisa el cruce con otra programación.
        <Fact>
        Public Sub ValidarHorarioDelReporte_AvisaElCruceConOtraProgramacion()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            f_int_programacion(l_int_tecnico, New Date(2026, 12, 22, 9, 0, 0), 2, 1)
            Dim l_str_nombre As String = CStr(f_obj_sql("select nombre from seg_usuario where id = @id", "@id", l_int_tecnico))
            Const RUTA As String = "/forms/ort/ort_reporteTecnico.aspx"
            Dim l_fnc_json = Function(p_str_hora As String) "{""p_str_ot"":""0"",""p_str_fecha"":""22/12/2026"",""p_str_horaIni"":""" & p_str_hora & """,""p_str_duracion"":""1.5"",""p_str_tecnicos"":""" & l_int_tecnico & """}"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Assert.Matches("onblur=""[^""]*f_str_calculaCruceDisp\(&#39;0&#39;,this.value,[^""]*hdd_tecnicos&#39;\)", l_str_html)

                Dim l_str_respuesta As String = l_obj.f_str_metodoPagina(RUTA & "/f_str_validarHorario", l_fnc_json("10:00"))

                Assert.Contains(l_str_nombre & " - prueba", l_str_respuesta)
                Assert.Equal("{""d"":""""}", l_obj.f_str_metodoPagina(RUTA & "/f_str_validarHorario", l_fnc_json("14:00")))
            End Using
        End Sub

        ' El horario que termina justo al cerrar la disponibilidad del técnico (8:00 a 12:00) cabe en ella, y una OT con
        ' fecha posterior a la del reporte se avisa aunque el texto de su fecha sea menor (15/01/2027 frente a 23/12/2026).
        <Fact>
        Public Sub ValidarHorarioDelReporte_FinDeLaDisponibilidadYOTPosterior()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            f_int_programacion(l_int_tecnico, New Date(2026, 12, 23, 8, 0, 0), 4, 2)
            Dim l_int_ot As Integer = f_int_documento(2)
            f_obj_sql("update doc_documento set fecha_fh = @f where id = @id", "@f", New Date(2027, 1, 15), "@id", l_int_ot)
            Const RUTA As String = "/forms/ort/ort_reporteTecnico.aspx/f_str_validarHorario"
            Dim l_fnc_json = Function(p_int_ot As Integer) "{""p_str_ot"":""" & p_int_ot & """,""p_str_fecha"":""23/12/2026"",""p_str_horaIni"":""10:30"",""p_str_duracion"":""1.5"",""p_str_tecnicos"":""" & l_int_tecnico & """}"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""""}", l_obj.f_str_metodoPagina(RUTA, l_fnc_json(0)))
                Assert.Contains("Fecha ot mayor", l_obj.f_str_metodoPagina(RUTA, l_fnc_json(l_int_ot)))
            End Using
        End Sub

        ' El botón Imprimir del reporte técnico abre la impresión de su tabla, y una fecha con barras en la consulta
        ' no cambia el nombre de la tabla (impresión y ayuda siguen con ort_reporteTecnico).
        <Fact>
        Public Sub ReporteTecnico_ConFechaEnLaConsulta_ImprimeYAyudaConSuTabla()
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/ort/ort_reporteTecnico.aspx?fecha=22/12/2026")
                Assert.Contains("onclick=""javascript: popup_ventanaNuevo(&#39;ort_reporteTecnico&#39;,&#39;imp&#39;);return false;""", l_str_html)
                Assert.Contains("ayuda.aspx?frm=ort_reporteTecnico.aspx ", l_str_html)
            End Using
        End Sub

        ' La grilla de la semana en curso pinta al usuario de cargo técnico con su programación no disponible (2) del lunes
        ' de 9 a 11 en la celda del lunes, ocupando dos horas.
        <Fact>
        Public Sub GrillaDeTurnos_PintaLaProgramacionDelTecnicoEnSuDiaYHoras()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            f_obj_sql("update seg_usuario set id_cargo = @c where id = @id", "@id", l_int_tecnico,
                      "@c", f_int_insertar("insert into seg_cargo(eid, uid, active, cargo, esTecnico) values ('01', '', 1, 'técnico', 1)"))
            Dim l_int_prog As Integer = f_int_programacion(l_int_tecnico, Today.AddDays(-((Today.DayOfWeek + 6) Mod 7)).AddHours(9), 2, 2)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/seg/asignarTurnos.aspx")
                Assert.Matches("<td id=""[^""]*td_" & l_int_prog & """[^>]*rowspan=""2""", l_str_html)
                ' Arrastrarla: Mono junta los scripts de inicio en un bloque, así que REDIPS.drag.init() cierra con punto y coma, y
                ' los scripts de la página arrastran (drag.js), sueltan con EditarProgramacion (dragDrop.js) y ayudan al detalle.
                Assert.Contains("REDIPS.drag.init();", l_str_html)
                Dim l_str_scripts As String = l_obj.f_str_scriptsPagina(l_str_html)
                For Each l_str_f As String In {"REDIPS.drag.init = function", "var bolEnDrag", "PageMethods.EditarProgramacion(", "function setScroll(", "function maxCaracteresProgramacion("}
                    Assert.Contains(l_str_f, l_str_scripts)
                Next
            End Using
        End Sub

        ' El botón Eliminar de la grilla de turnos abre la ventana de cerrar o eliminar programaciones: lista las de ayer y hoy con su
        ' casilla, y eliminar desactiva solo la marcada.
        <Fact>
        Public Sub EliminarProgramaciones_DesactivaLaMarcada()
            Const RUTA As String = "/forms/seg/asignarTurnos.aspx"
            Dim l_int_tecnico As Integer = f_int_tecnico()
            Dim l_str_nombre As String = CStr(f_obj_sql("select nombre from seg_usuario where id = @id", "@id", l_int_tecnico))
            Dim l_int_uno As Integer = f_int_programacion(l_int_tecnico, Today.AddDays(-1).AddHours(9), 2, 1)
            Dim l_int_dos As Integer = f_int_programacion(l_int_tecnico, Today.AddDays(-1).AddHours(14), 2, 1)
            f_obj_sql("update ort_programacion set id_motivoCancelacion = 0 where id_usuario = @u", "@u", l_int_tecnico)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {{"ctl00$cph_general$btnEliminar.x", "2"}, {"ctl00$cph_general$btnEliminar.y", "2"}})
                ' la casilla de la fila del técnico que empieza a las 9
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "name=""([^""]*\$chb_habilitar)""[^<]*(</?(span|td|tr)[^>]*>\s*)*" & l_str_nombre & "</td><td>[^<]* 09:00</td>")
                Assert.True(l_obj_m.Success, "sin la fila de la programación")
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "$btn_eliminar")
                l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {{l_obj_m.Groups(1).Value, "on"}, {f_str_nombreControl(l_str_html, "$rblTipo"), "eliminar"}, {l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}})
            End Using
            Assert.False(CBool(f_obj_sql("select active from ort_programacion where id = @id", "@id", l_int_uno)))
            Assert.True(CBool(f_obj_sql("select active from ort_programacion where id = @id", "@id", l_int_dos)))
        End Sub

        ' Con tres técnicos elegidos en el filtro de la ventana de eliminar, buscar lista las programaciones de los tres.
        <Fact>
        Public Sub EliminarProgramaciones_VariosTecnicos_ListaLasDeCadaUno()
            Const RUTA As String = "/forms/seg/asignarTurnos.aspx"
            Dim l_intV_tecnicos() As Integer = {f_int_tecnico(), f_int_tecnico(), f_int_tecnico()}
            For Each l_int_tecnico As Integer In l_intV_tecnicos
                f_int_programacion(l_int_tecnico, Today.AddDays(-1).AddHours(9), 2, 1)
                f_obj_sql("update ort_programacion set id_motivoCancelacion = 0 where id_usuario = @u", "@u", l_int_tecnico)
            Next
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {{"ctl00$cph_general$btnEliminar.x", "2"}, {"ctl00$cph_general$btnEliminar.y", "2"}})
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "pop_eliminarProgramacion.ascx$imbAceptar")
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "$bus_tecnico$hdd_valorSeleccionado_unresultado"), String.Join(",", l_intV_tecnicos)}, {l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}})
                For Each l_int_tecnico As Integer In l_intV_tecnicos
                    Assert.Contains(CStr(f_obj_sql("select nombre from seg_usuario where id = @id", "@id", l_int_tecnico)) & "</td>", l_str_html)
                Next
            End Using
        End Sub

        <Fact>
        Public Sub EditarProgramacion_MueveLaProgramacionYGuardaElHistorico()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            Dim l_int_otro As Integer = f_int_tecnico()
            Dim l_int_prog As Integer = f_int_programacion(l_int_tecnico, New Date(2026, 12, 20, 10, 0, 0), 2, 1)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""ok""}", l_obj.f_str_metodoPagina(EDITAR, f_str_json(l_int_prog, "19/12/2026 09:00", l_int_otro)))
                ' Su detalle (clic en la programación) abre con el globo del histórico, que lee el motivo de cada cambio.
                Dim l_str_html As String = l_obj.f_str_get("/forms/seg/asignarTurnos.aspx")
                l_str_html = l_obj.f_str_post("/forms/seg/asignarTurnos.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$lnkSeleccionarProgramacion"}, {"__EVENTARGUMENT", ""}, {"ctl00$cph_general$hddIdProgramacion", CStr(l_int_prog)}})
                Assert.Contains("s_mostrarBocadilloPop(event,", l_str_html)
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
                Dim l_str_respuesta As String = l_obj.f_str_metodoPagina(EDITAR, f_str_json(l_int_prog, "19/12/2026 09:00", l_int_tecnico))
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "cruzaHorarioTecnico"), l_str_respuesta)
                ' a las 10 ya no se cruza
                Assert.Equal("{""d"":""ok""}", l_obj.f_str_metodoPagina(EDITAR, f_str_json(l_int_prog, "19/12/2026 10:00", l_int_tecnico)))
            End Using
            Assert.Equal(New Date(2026, 12, 19, 10, 0, 0), CDate(f_obj_sql("select desde_fh from ort_programacion where id = @id", "@id", l_int_prog)))
            Assert.Equal(1L, CLng(f_obj_sql("select count(*) from ort_programacionHistorico where id_programacion = @id", "@id", l_int_prog)))
        End Sub

        <Fact>
        Public Sub EditarProgramacion_AplazarSinMotivoConfigurado_PideElMotivo()
            Dim l_int_tecnico As Integer = f_int_tecnico()
            Dim l_int_prog As Integer = f_int_programacion(l_int_tecnico, New Date(2026, 12, 20, 10, 0, 0), 2, 1)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""requiereMotivoReagendamiento""}", l_obj.f_str_metodoPagina(EDITAR, f_str_json(l_int_prog, "21/12/2026 10:00", l_int_tecnico)))
                ' Como dragDrop.js: abre el detalle con la nueva fecha ("id|técnico|fecha"), que muestra la fecha y el motivo.
                Dim l_str_html As String = l_obj.f_str_get("/forms/seg/asignarTurnos.aspx")
                l_str_html = l_obj.f_str_post("/forms/seg/asignarTurnos.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$lnkSeleccionarProgramacion"}, {"__EVENTARGUMENT", ""},
                    {"ctl00$cph_general$hddIdProgramacion", l_int_prog & "|" & l_int_tecnico & "|2026-12-21 10:00"}})
                Assert.Matches("value=""21/12/2026""[^>]*fec_diaPuntual_txt_fecha""", l_str_html)
                Assert.Contains("busMotivoReagendamiento_drpListado", l_str_html)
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
                ' la pantalla de firma trae el lienzo donde se dibuja y sirve las funciones que lo preparan y lo guardan
                Assert.Contains("lienzoFirma", l_str_html)
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_html, "firmarReportes", "save"))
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

        ' Con el número de la OT y un técnico que no tiene reportes, la búsqueda de reportes por firmar no trae los de otro técnico.
        <Fact>
        Public Sub FirmarReportes_TecnicoSinReportes_NoListaLosDeOtroTecnico()
            Const RUTA As String = "/forms/doc/firmarReportes.aspx"
            Const BUS As String = "ctl00$cph_general$buscarReportes$"
            Dim l_int_tecnico As Integer = f_int_tecnico(), l_int_otro As Integer = f_int_tecnico()
            Dim l_int_ot As Integer = f_int_ot()
            Dim l_int_numero As Integer = 900000 + New Random().Next(99999)
            f_obj_sql("update doc_documento set documento_numero = @n where id = @id", "@n", l_int_numero, "@id", l_int_ot)
            Dim l_int_reporte As Integer = f_int_insertar("insert into ort_reporteTecnico(eid, uid, active, fechaCreacion, reporteTecnico, reporteTecnico_codigo, `id_documento.ot`) values ('01', '', 1, now(), 'reporte prueba', 'RT', @ot)", "@ot", l_int_ot)
            f_int_insertar("insert into ort_programacion(eid, uid, active, id_usuario, desde_fh, duracion, id_tipoProgramacion, id_reporteTecnico, `id_documento.ot`) values ('01', '', 1, @u, now(), 1, 1, @r, @ot)",
                           "@u", l_int_tecnico, "@r", l_int_reporte, "@ot", l_int_ot)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                s_superioresSinNulos()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = sitio_pruebas.alquiler.f_str_elegir(l_obj, RUTA, l_str_html, BUS & "bus_tecnico", CStr(l_int_otro), CStr(f_obj_sql("select nombre from seg_usuario where id = @id", "@id", l_int_otro)))
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {{BUS & "txt_documento_numero", CStr(l_int_numero)}, {BUS & "bti_aceptar.x", "1"}, {BUS & "bti_aceptar.y", "1"}})
                Assert.DoesNotMatch("grd_ot_ctl\d+_lbl_id""[^>]*>" & l_int_reporte & "<", l_str_html)
            End Using
        End Sub

        <Fact>
        Public Sub ReporteMasivo_InformaElAvanceYComprimeLosPdfDeLaPeticionEnCurso()
            Const PAGINA As String = "/forms/doc/cambioEstadoMasivoDocumentos.aspx/"
            Const PETICIONES As String = "registroPeticion_codigo = 'reporteMasivo' and active = 1 and esExitosa = 0 and id_usuario = 1"
            ' los PDF que el proceso de fondo deja en la carpeta de compresión
            Dim l_str_carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "reporteMasivo_" & Guid.NewGuid().ToString("N").Substring(0, 8))
            IO.Directory.CreateDirectory(l_str_carpeta)
            IO.File.WriteAllText(IO.Path.Combine(l_str_carpeta, "ot_1.pdf"), "%PDF-1.4")
            IO.File.WriteAllText(IO.Path.Combine(l_str_carpeta, "ot_2.pdf"), "%PDF-1.4")
            ' sin otra petición en curso del administrador
            f_obj_sql("update seg_registroPeticion set active = 0 where " & PETICIONES)
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Assert.Equal("{""d"":false}", l_obj.f_str_metodoPagina(PAGINA & "f_bol_tieneReporteMasivoenProceso", "{}"))
                    Dim l_int_peticion As Integer = f_int_insertar("insert into seg_registroPeticion(eid, uid, active, fechaCreacion, esExitosa, registroPeticion, registroPeticion_codigo, id_usuario, mensajeRespuesta)" &
                        " values ('01', '', 1, now(), 0, 'reporte masivo', 'reporteMasivo', 1, @xml)", "@xml",
                        "<NewDataSet><configuracion><parametro>detalleAvance</parametro><valor>2#de#5</valor></configuracion>" &
                        "<configuracion><parametro>rutaCompresion</parametro><valor>" & l_str_carpeta & "</valor></configuracion></NewDataSet>")
                    Assert.Equal("{""d"":true}", l_obj.f_str_metodoPagina(PAGINA & "f_bol_tieneReporteMasivoenProceso", "{}"))
                    Assert.Equal("{""d"":""2 de 5""}", l_obj.f_str_metodoPagina(PAGINA & "f_str_obtenerAvanceReporte", "{}"))
                    Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_obj.f_str_metodoPagina(PAGINA & "f_str_comprimirReporteMasivo", "{}"), "^\{""d"":""\.\./\.\.(/plantillas/temp/OTS\d+\.zip)""\}$")
                    Assert.True(l_obj_m.Success, "no devuelve el enlace del zip")
                    ' la petición queda terminada con el enlace de descarga, y el zip tiene los PDF
                    Assert.True(CBool(f_obj_sql("select esExitosa from seg_registroPeticion where id = @id", "@id", l_int_peticion)))
                    Assert.Equal("../.." & l_obj_m.Groups(1).Value, CStr(f_obj_sql("select mensajeRespuesta from seg_registroPeticion where id = @id", "@id", l_int_peticion)))
                    Assert.Equal("{""d"":false}", l_obj.f_str_metodoPagina(PAGINA & "f_bol_tieneReporteMasivoenProceso", "{}"))
                    Dim l_str_zip As String = l_obj.f_str_get(l_obj_m.Groups(1).Value)
                    Assert.StartsWith("PK", l_str_zip)
                    Assert.Contains("ot_1.pdf", l_str_zip)
                    Assert.Contains("ot_2.pdf", l_str_zip)
                End Using
            Finally
                f_obj_sql("update seg_registroPeticion set active = 0 where " & PETICIONES)
                IO.Directory.Delete(l_str_carpeta, True)
            End Try
        End Sub

        ''' <summary>Contrato nuevo del nombre dado con un equipo y una visita fija (sin OT) en la fecha dada; devuelve el id de la visita.</summary>
        Private Shared Function f_int_contratoConVisita(ByVal p_str_contrato As String, ByVal p_dat_visita As Date) As Integer
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_tercero As Integer = f_int_insertar("insert into ter_tercero(eid, uid, active, fechaCreacion, id_usuario_creo, tercero, tercero_nombreCorto) values ('01', '', 1, now(), 1, @n, @n)", "@n", "cliente " & l_str_sufijo)
            Dim l_int_equipo As Integer = f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_equipo, equipo, equipo_serial) values ('01', '', 1, now(), 1, 0, 'compresor', @s)", "@s", "SER-" & l_str_sufijo)
            Dim l_int_contrato As Integer = f_int_insertar("insert into cnt_contrato(eid, uid, active, fechaCreacion, id_usuario_creo, contrato, numero, id_tercero, fechaInicio_ff, fechaFin_ff)" &
                                                           " values ('01', '', 1, now(), 1, @c, 'C-1', @t, @desde, @hasta)", "@c", p_str_contrato, "@t", l_int_tercero, "@desde", p_dat_visita.AddYears(-1), "@hasta", p_dat_visita.AddYears(1))
            Dim l_int_contratoEquipo As Integer = f_int_insertar("insert into cnt_contratoEquipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_contrato, id_equipo) values ('01', '', 1, now(), 1, @c, @e)", "@c", l_int_contrato, "@e", l_int_equipo)
            Return f_int_insertar("insert into cnt_visitaFija(eid, uid, active, fechaCreacion, id_usuario_creo, fecha_ff, id_contratoEquipo, `id_documento.ot`, `id_catalogo.tempario`, horometro, esPorTrabajo, id_contratoDetalleVisita, visitaFija)" &
                           " values ('01', '', 1, now(), 1, @f, @ce, 0, 0, 0, 0, 0, 'visita prueba')", "@f", p_dat_visita, "@ce", l_int_contratoEquipo)
        End Function

        <Fact>
        Public Sub CronogramaMantenimiento_MuestraLasVisitasDeLaSemanaElegida()
            Dim l_dat_lunes As New Date(2027, 3, 1)
            Dim l_str_enSemana As String = "contrato " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_str_fueraDeSemana As String = "contrato " & Guid.NewGuid().ToString("N").Substring(0, 8)
            f_int_contratoConVisita(l_str_enSemana, l_dat_lunes.AddDays(2))
            f_int_contratoConVisita(l_str_fueraDeSemana, l_dat_lunes.AddDays(10))
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/cnt/cronogramaMantenimientoLight.aspx?f=" & Format(l_dat_lunes, "yyyyMMdd"))
                Assert.Equal("/forms/cnt/cronogramaMantenimientoLight.aspx", l_obj.f_str_rutaFinal())
                ' la celda de la visita en la grilla de la semana: contrato - número, equipo y serial
                Assert.Contains(">" & l_str_enSemana & " - C-1</span><br/>compresor<br/>", l_str_html)
                Assert.DoesNotContain(l_str_fueraDeSemana, l_str_html)
            End Using
        End Sub

        <Fact>
        Public Sub CronogramaMantenimiento_CorrerLaVisitaDelDia_LaMueveYGuardaLaFechaOriginal()
            Const RUTA As String = "/forms/cnt/cronogramaMantenimientoLight.aspx"
            Const GENERAL As String = "ctl00$cph_general$"
            Dim l_int_visita As Integer = f_int_contratoConVisita("contrato " & Guid.NewGuid().ToString("N").Substring(0, 8), Today)
            Dim l_dat_nueva As Date = Today.AddDays(4)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                ' sin parámetros el cronograma abre el día de hoy con sus visitas
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "grd_visitas_dia_(ctl\d+)_lbl_id"">" & l_int_visita & "<")
                Assert.True(l_obj_m.Success, "el día no lista la visita")
                l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                    {GENERAL & "grd_visitas_dia$" & l_obj_m.Groups(1).Value & "$chb_seleccionar", "on"},
                    {GENERAL & "fec_fechaOT$txt_fecha", Format(l_dat_nueva, "dd/MM/yyyy")}, {GENERAL & "fec_fechaOT$txt_hora", "08:00"},
                    {GENERAL & "bti_corrimiento.x", "1"}, {GENERAL & "bti_corrimiento.y", "1"}})
            End Using
            Assert.Equal(l_dat_nueva, CDate(f_obj_sql("select fecha_ff from cnt_visitaFija where id = @id", "@id", l_int_visita)).Date)
            Assert.Equal(Today, CDate(f_obj_sql("select fechaOriginal_ff from cnt_corrimientoVisitaFija where id_visitaFija = @id", "@id", l_int_visita)).Date)
        End Sub

        <Fact>
        Public Sub CronogramaMantenimiento_SinHoraPorDefectoDeOT_AbreElDiaConSusVisitas()
            Const CONFIG As String = "config = 'defaultHoraOT' and modulo = 'ots' and active = 1"
            Dim l_int_visita As Integer = f_int_contratoConVisita("contrato " & Guid.NewGuid().ToString("N").Substring(0, 8), Today)
            Dim l_str_hora As String = CStr(f_obj_sql("select valor from gen_config where " & CONFIG & " order by id limit 1"))
            f_obj_sql("update gen_config set valor = '' where " & CONFIG)
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_html As String = l_obj.f_str_get("/forms/cnt/cronogramaMantenimientoLight.aspx")
                    Assert.Equal("/forms/cnt/cronogramaMantenimientoLight.aspx", l_obj.f_str_rutaFinal())
                    Assert.Matches("grd_visitas_dia_ctl\d+_lbl_id"">" & l_int_visita & "<", l_str_html)
                End Using
            Finally
                f_obj_sql("update gen_config set valor = @v where " & CONFIG, "@v", l_str_hora)
            End Try
        End Sub

        <Fact>
        Public Sub PlanDeVisitasDelContrato_GuardaLaEstrategiaAfiliaLosEquiposYGeneraLasVisitas()
            s_configSiFalta("con", "Contratos", "True")
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_contrato As Integer = f_int_insertar("insert into cnt_contrato(eid, uid, active, fechaCreacion, id_usuario_creo, contrato, numero, fechaInicio_ff, fechaFin_ff)" &
                                                           " values ('01', '', 1, now(), 1, @c, 'W-1', @desde, @hasta)", "@c", "contrato " & l_str_sufijo, "@desde", Today.AddYears(-1), "@hasta", Today.AddYears(1))
            ' modelo del equipo con un tempario de 30 días que se proyecta
            Dim l_int_modelo As Integer = f_int_insertar("insert into cat_catalogo(eid, uid, active, fechaCreacion, id_usuario_creo, catalogo, catalogo_codigo) values ('01', '', 1, now(), 1, @n, @n)", "@n", "modelo " & l_str_sufijo)
            f_obj_sql("insert into `cat_catalogo.equipo`(id, eid, uid, active, manejaHorometro) values (@id, '01', '', 1, 0)", "@id", l_int_modelo)
            Dim l_int_tempario As Integer = f_int_insertar("insert into cat_catalogo(eid, uid, active, fechaCreacion, id_usuario_creo, catalogo, catalogo_codigo) values ('01', '', 1, now(), 1, @n, @n)", "@n", "rutina " & l_str_sufijo)
            f_obj_sql("insert into `cat_catalogo.tempario`(id, eid, uid, active, periodoDias, periodoHoras, esCiclico, proyectar) values (@id, '01', '', 1, 30, 0, 0, 1)", "@id", l_int_tempario)
            f_obj_sql("insert into `cat_catalogo.equipo_catalogo.tempario`(eid, uid, active, `id_catalogo.equipo`, `id_catalogo.tempario`) values ('01', '', 1, @m, @t)", "@m", l_int_modelo, "@t", l_int_tempario)
            Dim l_int_equipo As Integer = f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_equipo, equipo, equipo_serial, `id_catalogo.equipo`) values ('01', '', 1, now(), 1, 0, 'bomba', @s, @m)", "@s", "SER-" & l_str_sufijo, "@m", l_int_modelo)
            Dim l_str_ruta As String = "/forms/cnt/cnt_contratoDetalleVisita.aspx?c=" & l_int_contrato
            Const ESTRATEGIA As String = "ctl00$cph_general$inc_estrategia$"
            Const BUSCAR As String = "ctl00$cph_general$inc_buscar$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                ' paso 1: visitas por trabajo (la casilla deja marcada también la automática, como en el navegador)
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", ESTRATEGIA & "chlT"}, {ESTRATEGIA & "chlT", "on"}})
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {ESTRATEGIA & "chlT", "on"}, {ESTRATEGIA & "chlA", "on"}, {ESTRATEGIA & "bti_aceptar.x", "1"}, {ESTRATEGIA & "bti_aceptar.y", "1"}})
                Assert.True(CBool(f_obj_sql("select porTrabajo from cnt_contratoDetalleVisita where id_contrato = @c", "@c", l_int_contrato)))
                ' paso 2: la búsqueda de equipos (por su serial: la grilla pagina de a 10) lista el equipo; al agregarlo queda en la afiliación
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {BUSCAR & "txt_serial", "SER-" & l_str_sufijo}, {BUSCAR & "bti_buscar.x", "1"}, {BUSCAR & "bti_buscar.y", "1"}})
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "grd_equipo_(ctl\d+)_lbl_id"">" & l_int_equipo & "<")
                Assert.True(l_obj_m.Success, "la búsqueda no lista el equipo")
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {BUSCAR & "grd_equipo$" & l_obj_m.Groups(1).Value & "$chb_seleccionar", "on"}, {BUSCAR & "bti_agregar.x", "1"}, {BUSCAR & "bti_agregar.y", "1"}})
                Assert.Contains("inc_buscar_lbl_numEquipos"">" & ClienteSitio.f_str_textoRecurso("res_etiquetas_cnt", "numEquiposAfiliacion") & ": 1<", l_str_html)
                ' paso 3: siguiente lista el equipo con su tempario; generar crea sus visitas
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{BUSCAR & "bti_siguiente.x", "1"}, {BUSCAR & "bti_siguiente.y", "1"}})
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"ctl00$cph_general$inc_equipos$bti_generar.x", "1"}, {"ctl00$cph_general$inc_equipos$bti_generar.y", "1"}})
                Assert.Equal(200, l_obj.a_int_estado)
            End Using
            Assert.True(CInt(f_obj_sql("select count(*) from cnt_visitaFija v inner join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo where ce.id_contrato = @c and ce.id_equipo = @e and v.`id_catalogo.tempario` = @t and v.active = 1",
                                       "@c", l_int_contrato, "@e", l_int_equipo, "@t", l_int_tempario)) > 0)
        End Sub

        ' La búsqueda de equipos del plan de visitas pagina de a 10 (el tamaño de su lista): 12 equipos dejan 2 en la página 2.
        <Fact>
        Public Sub PlanDeVisitasDelContrato_BusquedaDeEquiposPaginaDeADiez()
            s_configSiFalta("con", "Contratos", "True")
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_contrato As Integer = f_int_insertar("insert into cnt_contrato(eid, uid, active, fechaCreacion, id_usuario_creo, contrato, numero, fechaInicio_ff, fechaFin_ff)" &
                                                           " values ('01', '', 1, now(), 1, @c, 'P-1', @desde, @hasta)", "@c", "contrato " & l_str_sufijo, "@desde", Today.AddYears(-1), "@hasta", Today.AddYears(1))
            For l_int_i As Integer = 1 To 12
                f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_equipo, equipo, equipo_serial) values ('01', '', 1, now(), 1, 0, @e, @e)", "@e", "bomba " & l_str_sufijo & " " & l_int_i)
            Next
            Dim l_str_ruta As String = "/forms/cnt/cnt_contratoDetalleVisita.aspx?c=" & l_int_contrato
            Const ESTRATEGIA As String = "ctl00$cph_general$inc_estrategia$"
            Const BUSCAR As String = "ctl00$cph_general$inc_buscar$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", ESTRATEGIA & "chlT"}, {ESTRATEGIA & "chlT", "on"}})
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {ESTRATEGIA & "chlT", "on"}, {ESTRATEGIA & "chlA", "on"}, {ESTRATEGIA & "bti_aceptar.x", "1"}, {ESTRATEGIA & "bti_aceptar.y", "1"}})
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {BUSCAR & "txt_equipo", "bomba " & l_str_sufijo}, {BUSCAR & "bti_buscar.x", "1"}, {BUSCAR & "bti_buscar.y", "1"}})
                Assert.Equal(10, Text.RegularExpressions.Regex.Matches(l_str_html, "grd_equipo_ctl\d+_lbl_id""").Count)
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", BUSCAR & "grd_equipo"}, {"__EVENTARGUMENT", "Page$2"}})
                Assert.Equal(2, Text.RegularExpressions.Regex.Matches(l_str_html, "grd_equipo_ctl\d+_lbl_id""").Count)
            End Using
        End Sub

        ''' <summary>
        ''' Asistente del plan por período de un contrato de 2027 con dos equipos de su cliente, de un modelo con un tempario de
        ''' 60 días: guarda el plan con los campos dados (sin fecha de inicio: las visitas empiezan con el contrato), afilia los dos
        ''' equipos y genera. Devuelve el contrato.
        ''' </summary>
        Private Shared Function f_int_planPorPeriodo(ByVal p_dic_plan As Dictionary(Of String, String)) As Integer
            s_configSiFalta("con", "Contratos", "True")
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_tercero As Integer = f_int_insertar("insert into ter_tercero(eid, uid, active, fechaCreacion, id_usuario_creo, tercero, tercero_nombreCorto) values ('01', '', 1, now(), 1, @n, @n)", "@n", "cliente " & l_str_sufijo)
            Dim l_int_contrato As Integer = f_int_insertar("insert into cnt_contrato(eid, uid, active, fechaCreacion, id_usuario_creo, contrato, numero, id_tercero, fechaInicio_ff, fechaFin_ff)" &
                                                           " values ('01', '', 1, now(), 1, @c, 'P-1', @t, @desde, @hasta)", "@c", "contrato " & l_str_sufijo, "@t", l_int_tercero, "@desde", New Date(2027, 1, 1), "@hasta", New Date(2027, 12, 31))
            Dim l_int_modelo As Integer = f_int_insertar("insert into cat_catalogo(eid, uid, active, fechaCreacion, id_usuario_creo, catalogo, catalogo_codigo) values ('01', '', 1, now(), 1, @n, @n)", "@n", "modelo " & l_str_sufijo)
            f_obj_sql("insert into `cat_catalogo.equipo`(id, eid, uid, active, manejaHorometro) values (@id, '01', '', 1, 0)", "@id", l_int_modelo)
            Dim l_int_tempario As Integer = f_int_insertar("insert into cat_catalogo(eid, uid, active, fechaCreacion, id_usuario_creo, catalogo, catalogo_codigo) values ('01', '', 1, now(), 1, @n, @n)", "@n", "rutina " & l_str_sufijo)
            f_obj_sql("insert into `cat_catalogo.tempario`(id, eid, uid, active, periodoDias, periodoHoras, esCiclico, proyectar) values (@id, '01', '', 1, 60, 0, 0, 1)", "@id", l_int_tempario)
            f_obj_sql("insert into `cat_catalogo.equipo_catalogo.tempario`(eid, uid, active, `id_catalogo.equipo`, `id_catalogo.tempario`) values ('01', '', 1, @m, @t)", "@m", l_int_modelo, "@t", l_int_tempario)
            Dim l_intV_equipos As Integer() = Enumerable.Range(1, 2).Select(Function(i) f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_equipo, equipo, equipo_serial, `id_catalogo.equipo`, id_tercero) values ('01', '', 1, now(), 1, 0, 'montacargas', @s, @m, @t)",
                                                                                                        "@s", "SER-" & i & "-" & l_str_sufijo, "@m", l_int_modelo, "@t", l_int_tercero)).ToArray()
            Dim l_str_ruta As String = "/forms/cnt/cnt_contratoDetalleVisita.aspx?c=" & l_int_contrato
            Const ESTRATEGIA As String = "ctl00$cph_general$inc_estrategia$"
            Const BUSCAR As String = "ctl00$cph_general$inc_buscar$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                ' paso 1: por período (la opción con que abre) con los campos dados
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_dic_campos As New Dictionary(Of String, String) From {{ESTRATEGIA & "chlP", "on"}, {ESTRATEGIA & "bti_aceptar.x", "1"}, {ESTRATEGIA & "bti_aceptar.y", "1"}}
                For Each l_par In p_dic_plan
                    l_dic_campos.Add(ESTRATEGIA & l_par.Key, l_par.Value)
                Next
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, l_dic_campos)
                ' paso 2: los dos equipos se agregan a la afiliación
                Dim l_dic As New Dictionary(Of String, String) From {{BUSCAR & "bti_agregar.x", "1"}, {BUSCAR & "bti_agregar.y", "1"}}
                For Each l_int_equipo As Integer In l_intV_equipos
                    Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "grd_equipo_(ctl\d+)_lbl_id"">" & l_int_equipo & "<")
                    Assert.True(l_obj_m.Success, "la búsqueda no lista el equipo")
                    l_dic.Add(BUSCAR & "grd_equipo$" & l_obj_m.Groups(1).Value & "$chb_seleccionar", "on")
                Next
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, l_dic)
                Assert.Contains("inc_buscar_lbl_numEquipos"">" & ClienteSitio.f_str_textoRecurso("res_etiquetas_cnt", "numEquiposAfiliacion") & ": 2<", l_str_html)
                ' paso 3: siguiente y generar
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{BUSCAR & "bti_siguiente.x", "1"}, {BUSCAR & "bti_siguiente.y", "1"}})
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"ctl00$cph_general$inc_equipos$bti_generar.x", "1"}, {"ctl00$cph_general$inc_equipos$bti_generar.y", "1"}})
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str_html)
            End Using
            Return l_int_contrato
        End Function

        ''' <summary>Fechas (yyyy-MM-dd, en orden) de las visitas activas del contrato, las mismas para cada uno de sus dos equipos.</summary>
        Private Shared Function f_strV_fechasVisitas(ByVal p_int_contrato As Integer) As String()
            Dim l_strV As String() = Enumerable.Range(0, 2).Select(Function(i) CStr(f_obj_sql("select group_concat(date_format(v.fecha_ff, '%Y-%m-%d') order by v.fecha_ff separator ' ') from cnt_visitaFija v" &
                " inner join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo where ce.id_contrato = @c and v.active = 1 and ce.id_equipo = (select id_equipo from cnt_contratoEquipo where id_contrato = @c order by id_equipo limit 1 offset " & i & ")",
                "@c", p_int_contrato))).ToArray()
            Assert.Equal(l_strV(0), l_strV(1))
            Return l_strV(0).Split(" "c)
        End Function

        ' Mensual (frecuencia 2) cada 2 meses el 1er martes: las visitas caen desde el inicio del contrato en esos martes, no
        ' cada 60 días del tempario.
        <Fact>
        Public Sub PlanDeVisitasPorPeriodo_GuardaFrecuenciaEstrategiaYDiaYGeneraLasVisitasDeDosEquipos()
            Dim l_int_contrato As Integer = f_int_planPorPeriodo(New Dictionary(Of String, String) From {{"drp_frecuencia", "2"}, {"txt_cada", "2"}, {"drp_estrategia", "1"}, {"drp_dias_2", "2"}})
            Assert.Equal("2|2|1|2", CStr(f_obj_sql("select concat(frecuencia, '|', cadaN, '|', estrategia, '|', dia) from cnt_contratoDetalleVisita where id_contrato = @c", "@c", l_int_contrato)))
            Assert.Equal({"2027-01-05", "2027-03-02", "2027-05-04", "2027-07-06", "2027-09-07", "2027-11-02"}, f_strV_fechasVisitas(l_int_contrato))
        End Sub

        ' Semanal (frecuencia 1) cada 2 semanas el martes: el primer martes desde el inicio (1/1/2027, viernes) y luego cada 14 días.
        <Fact>
        Public Sub PlanDeVisitasPorPeriodo_Semanal_CaeElDiaDeLaSemanaCadaNSemanas()
            Dim l_strV As String() = f_strV_fechasVisitas(f_int_planPorPeriodo(New Dictionary(Of String, String) From {{"drp_frecuencia", "1"}, {"txt_cada", "2"}, {"drp_dias_2", "2"}}))
            Assert.Equal({"2027-01-05", "2027-01-19", "2027-02-02"}, l_strV.Take(3))
            Assert.Equal(26, l_strV.Length)
            Assert.Equal("2027-12-21", l_strV.Last())
        End Sub

        ' Mensual el día calendario 31: en los meses más cortos, su último día.
        <Fact>
        Public Sub PlanDeVisitasPorPeriodo_DiaCalendario_EnLosMesesCortosCaeSuUltimoDia()
            Dim l_strV As String() = f_strV_fechasVisitas(f_int_planPorPeriodo(New Dictionary(Of String, String) From {{"drp_frecuencia", "2"}, {"txt_cada", "1"}, {"drp_estrategia", "0"}, {"drp_dias_1", "31"}}))
            Assert.Equal({"2027-01-31", "2027-02-28", "2027-03-31", "2027-04-30"}, l_strV.Take(4))
            Assert.Equal(12, l_strV.Length)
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
                ' una pregunta de selección única con su opción en la sección
                l_str_respuesta = l_obj.f_str_post(SERVICIO, "", New Dictionary(Of String, String) From {
                    {"p_str_tipoPeticion", "atb"}, {"p_str_json", "{""id"":0,""active"":true,""nombre"":""pregunta " & l_str_nombre & """,""esVariable"":false,""valormin"":0,""valormax"":0,""obligatorio"":false,""tipo"":4,""orden"":1," &
                                                               """id_seccionAtributo"":" & l_obj_m.Groups(1).Value & ",""id_pruebaChecklist"":" & l_int_lista & ",""opcionAtributo"":[{""numOpc"":1,""id"":0,""active"":true,""nombre"":""opcion " & l_str_nombre & """,""orden"":1}]}"}})
                Assert.Contains("""respuesta"": ""ok""", l_str_respuesta)

                Dim l_str_html As String = l_obj.f_str_get("/forms/samm/checkdest.aspx?id=" & l_int_lista)
                Assert.Equal("/forms/samm/checkdest.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains(l_str_nombre, l_str_html)
                Assert.Contains("pregunta " & l_str_nombre, l_str_html)
                Assert.Contains("opcion " & l_str_nombre, l_str_html)
                ' el menú de plantillas y la lista de clientes que la página entrega a su script al pintarse
                Assert.Contains("function menu(", l_obj.f_str_scriptsPagina(l_str_html))
                Assert.Contains("function asignar(", l_obj.f_str_scriptsPagina(l_str_html))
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
