Imports System.Net
Imports System.Net.Sockets
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>
    ''' Campos ocultos de OT y solicitud, documentos hijos tras preguntar, solicitud de ayuda al servicio de soporte, fallas
    ''' del móvil, opciones marcadas y réplica de atributos de plantillas, programación masiva del cronograma y aviso de
    ''' visitas pendientes por correo.
    ''' </summary>
    Public Class PruebasC_ReglasPendientes

        ' Empresa propia de la prueba (eid de 10 caracteres), para que su configuración no choque con otras.
        Private Shared Function f_str_empresa() As String
            Return f_str_nombre("e").Substring(0, 10)
        End Function

        Private Shared Function f_int_estado(ByVal p_int_tipo As Integer, ByVal p_str_codigo As String) As Integer
            Return f_int_nuevo("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, estadoTipoDocumento, orden) values ('01', 1, @t, @c, @c, 1)", "@t", p_int_tipo, "@c", p_str_codigo)
        End Function

        Private Shared Function f_int_usuario(Optional ByVal p_str_email As String = Nothing) As Integer
            Return f_int_nuevo("insert into seg_usuario (eid, active, usuario, nombre, email) values ('01', 1, @n, @n, @m)", "@n", f_str_nombre("u"), "@m", If(p_str_email, ""))
        End Function

        <Fact>
        Public Sub CamposOcultosOT_OcultaLasColumnasDeLosCamposNoMarcados()
            Dim l_str_eid As String = f_str_empresa()
            ' Sin configuración no se oculta nada.
            Assert.Equal("", OT.f_str_camposOcultos(l_str_eid))
            ' Se muestran todos menos el teléfono (6) y el fax (7): los números de la lista de campos de la OT de la pantalla de parámetros.
            f_int_nuevo("insert into gen_config (eid, active, modulo, config, valor) values (@eid, 1, 'param', 'CamposOT', '0,1,2,3,4,5,8,9,10,11,12,13')", "@eid", l_str_eid)
            Assert.Equal("fax,ter_sucursal_telefono,telefono", OT.f_str_camposOcultos(l_str_eid))
        End Sub

        <Fact>
        Public Sub CamposOcultosSolicitud_OcultaLasColumnasDeLosCamposNoMarcados()
            Dim l_str_eid As String = f_str_empresa()
            ' Se muestran todos menos el fax (6): los números de la lista de campos de la solicitud de la pantalla de parámetros.
            f_int_nuevo("insert into gen_config (eid, active, modulo, config, valor) values (@eid, 1, 'param', 'CamposSolicitud', '0,1,2,3,4,5,7,8,9,10,11')", "@eid", l_str_eid)
            Assert.Equal("fax,ter_sucursal_Fax", Documento.f_str_camposOcultosSolicitud(l_str_eid))
        End Sub

        <Fact>
        Public Sub CamposOcultosEquipo_LeeLaConfiguracionDeLaPantallaDeParametros()
            Dim l_str_eid As String = f_str_empresa()
            ' Se muestran todos menos la zona (0) y el costo (5).
            f_int_nuevo("insert into gen_config (eid, active, modulo, config, valor) values (@eid, 1, 'param', 'CamposEquipos', '1,2,3,4,6,7,8,9,10')", "@eid", l_str_eid)
            Assert.Equal("gen_zona_zona,costo", Equipo.f_str_camposOcultos(l_str_eid))
        End Sub

        <Fact>
        Public Sub ActualizarDespuesDePreguntar_LlevaLosHijosAbiertosAlEstadoDelPrincipal()
            Dim l_int_tipoPadre As Integer = f_int_tipoDocumento(), l_int_tipoHijo As Integer = f_int_tipoDocumento()
            Dim l_int_canPadre As Integer = f_int_estado(l_int_tipoPadre, "CAN")
            Dim l_int_nueHijo As Integer = f_int_estado(l_int_tipoHijo, "NUE")
            Dim l_int_canHijo As Integer = f_int_estado(l_int_tipoHijo, "CAN")
            Dim l_int_cerHijo As Integer = f_int_estado(l_int_tipoHijo, "CER")
            Dim l_int_padre As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_estadoTipoDocumento) values ('01', 1, @t, @e)", "@t", l_int_tipoPadre, "@e", l_int_canPadre)
            Dim l_int_abierto As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_estadoTipoDocumento, id_documento) values ('01', 1, @t, @e, @p)", "@t", l_int_tipoHijo, "@e", l_int_nueHijo, "@p", l_int_padre)
            Dim l_int_cerrado As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_estadoTipoDocumento, id_documento) values ('01', 1, @t, @e, @p)", "@t", l_int_tipoHijo, "@e", l_int_cerHijo, "@p", l_int_padre)

            Assert.Equal("", New Documento().f_str_actualizarDocumentosDespuesDePreguntar(l_int_padre, "", "01", 1, "01", "01", enu_actualizaDocumentosPadre.Actualizarlos))
            Assert.Equal(l_int_canHijo, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_abierto)))
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from doc_documento_estadoTipoDocumento where id_documento = @id and id_estadoTipoDocumento = @e", "@id", l_int_abierto, "@e", l_int_canHijo)))
            ' El hijo ya cerrado no cambia.
            Assert.Equal(l_int_cerHijo, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_cerrado)))
        End Sub

        <Fact>
        Public Sub CrearSolicitudAyuda_EnviaLaSolicitudYDevuelveLaRespuestaDelServicio()
            ' urlSoporte de tests/app.config: un servicio de soporte que escucha la prueba
            Dim l_str_url As String = System.Configuration.ConfigurationManager.AppSettings("urlSoporte")
            Using l_obj_escucha As New HttpListener()
                l_obj_escucha.Prefixes.Add(l_str_url)
                l_obj_escucha.Start()
                Dim l_tsk As Task(Of String) = Task.Run(Function()
                                                            Dim l_ctx As HttpListenerContext = l_obj_escucha.GetContext()
                                                            Dim l_str_cuerpo As String = New IO.StreamReader(l_ctx.Request.InputStream).ReadToEnd()
                                                            Dim l_bytV As Byte() = Text.Encoding.UTF8.GetBytes("{""id"": 57, ""descripcion"": ""SOL-57""}")
                                                            l_ctx.Response.ContentType = "application/json"
                                                            l_ctx.Response.OutputStream.Write(l_bytV, 0, l_bytV.Length)
                                                            l_ctx.Response.Close()
                                                            Return l_str_cuerpo
                                                        End Function)
                Dim l_str_respuesta As String = Documento.f_str_CrearSolicitudAyuda("No abre el informe", 1, "01", "lic")
                Assert.True(l_tsk.Wait(10000))
                Assert.Contains("""texto"":""No abre el informe""", l_tsk.Result)
                Assert.Contains("""empresa"":""01""", l_tsk.Result)
                Assert.Contains("""id"":57", l_str_respuesta)
                Assert.Contains("SOL-57", l_str_respuesta)
            End Using
        End Sub

        <Fact>
        Public Sub CrearSolicitudAyuda_SinServicioDevuelveElErrorComoDescripcion()
            ' nadie escucha en urlSoporte de tests/app.config fuera de la prueba anterior
            Dim l_str_url As String = System.Configuration.ConfigurationManager.AppSettings("urlSoporte")
            Dim l_str_respuesta As String = Documento.f_str_CrearSolicitudAyuda("ayuda", 1, "01", "lic")
            Assert.StartsWith("{""id"":0,""descripcion"":""El servicio de soporte no responde (" & l_str_url & ")", l_str_respuesta)
        End Sub

        <Fact>
        Public Sub GuardarFallasMovil_GuardaLaFallaEnElReporteYLaTrazaDelEquipoSinRepetir()
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo) values ('01', 1, @n)", "@n", f_str_nombre("eq"))
            Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, 2)")
            f_int_nuevo("insert into `doc_documento.ot` (id, active, id_equipo) values (@id, 1, @e)", "@id", l_int_ot, "@e", l_int_equipo)
            Dim l_int_reporte As Integer = f_int_nuevo("insert into ort_reporteTecnico (eid, active) values ('01', 1)")
            f_int_nuevo("insert into ort_programacion (eid, active, `id_documento.ot`, id_reporteTecnico, desde_fh, duracion) values ('01', 1, @ot, @r, @d, 1)", "@ot", l_int_ot, "@r", l_int_reporte, "@d", New Date(2026, 3, 2, 8, 0, 0))
            Dim l_int_falla As Integer = f_int_nuevo("insert into equ_falla (eid, active, falla) values ('01', 1, @n)", "@n", f_str_nombre("f"))
            Dim l_dtt As New DataTable("reportefallas")
            l_dtt.Columns.Add("idmob") : l_dtt.Columns.Add("idreportetecnico") : l_dtt.Columns.Add("idfalla")
            l_dtt.Rows.Add("9", l_int_reporte.ToString(), l_int_falla.ToString())
            l_dtt.Rows.Add("10", l_int_reporte.ToString(), "0")

            Dim l_dtt_respuesta As DataTable = Reporte.f_dts_guardarFallas(l_dtt, 1).Tables("reportefallas")
            Dim l_int_idsamm As Integer = CInt(f_obj_valor("select id from ort_reporteTecnico_falla where id_reportetecnico = @r and id_falla = @f and active = 1", "@r", l_int_reporte, "@f", l_int_falla))
            Assert.Equal("9", CStr(l_dtt_respuesta.Rows(0)("idmob")))
            Assert.Equal(l_int_idsamm.ToString(), CStr(l_dtt_respuesta.Rows(0)("idsamm")))
            Assert.Equal("", CStr(l_dtt_respuesta.Rows(0)("mensaje")))
            Assert.Equal("Falla no válida", CStr(l_dtt_respuesta.Rows(1)("mensaje")))
            ' la traza del equipo apunta al evento de la falla, como la lee la pestaña de fallas del reporte
            Assert.Equal(l_int_equipo, CInt(f_obj_valor("select t.id_equipo from equ_trazabilidad t inner join dis_evento v on v.id = t.id_evento where t.id_reporteTecnico = @r and v.id_falla = @f and t.active = 1", "@r", l_int_reporte, "@f", l_int_falla)))

            ' Reenviar la misma falla no la repite.
            Reporte.f_dts_guardarFallas(l_dtt, 1)
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from ort_reporteTecnico_falla where id_reportetecnico = @r and active = 1", "@r", l_int_reporte)))
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from equ_trazabilidad where id_reporteTecnico = @r and active = 1", "@r", l_int_reporte)))
        End Sub

        <Fact>
        Public Sub AtributoOpcionAtributo_MarcaYDesmarcaLaOpcionPorDefectoEnLaPlantilla()
            Dim l_int_plantilla As Integer = f_int_nuevo("insert into cat_pruebaCheckList (eid, active, pruebaCheckList) values ('01', 1, @n)", "@n", f_str_nombre("p"))
            Dim l_int_atributo As Integer = f_int_nuevo("insert into cat_atributo (eid, active, atributo) values ('01', 1, 'Estado')")
            f_int_nuevo("insert into cat_pruebaCheckList_atributo (eid, active, id_atributo, id_pruebaCheckList, orden) values ('01', 1, @a, @p, 1)", "@a", l_int_atributo, "@p", l_int_plantilla)
            Dim l_int_bueno As Integer = f_int_nuevo("insert into equ_opcionAtributo (eid, active, id_atributo, opcionAtributo, orden) values ('01', 1, @a, 'bueno', 1)", "@a", l_int_atributo)
            Dim l_int_malo As Integer = f_int_nuevo("insert into equ_opcionAtributo (eid, active, id_atributo, opcionAtributo, orden) values ('01', 1, @a, 'malo', 2)", "@a", l_int_atributo)
            Dim l_int_ajena As Integer = f_int_nuevo("insert into equ_opcionAtributo (eid, active, id_atributo, opcionAtributo, orden) values ('01', 1, 0, 'otra', 1)")

            Assert.Equal("ok|" & l_int_bueno, PlantillaCheckList.f_str_manipularAtributoOpcionesAtributo(True, l_int_atributo, l_int_bueno, "", "01", 1))
            Assert.Equal("ok|" & l_int_malo, PlantillaCheckList.f_str_manipularAtributoOpcionesAtributo(True, l_int_atributo, l_int_malo, "", "01", 1))
            Assert.Equal("ok|" & l_int_bueno, PlantillaCheckList.f_str_manipularAtributoOpcionesAtributo(False, l_int_atributo, l_int_bueno, "", "01", 1))
            Assert.Equal(l_int_malo.ToString(), CStr(f_obj_valor("select valorDefecto from cat_pruebaCheckList_atributo where id_pruebaCheckList = @p", "@p", l_int_plantilla)))
            ' La lectura de opciones marcadas de la aplicación de técnicos la ve marcada.
            Dim l_dtt As DataTable = New samcore.ServiciosPlantillas("01", 1).obtenerAtributoOpcionAtributo_checked(l_int_plantilla.ToString())
            Assert.Equal(1, CInt(l_dtt.Select("id = " & l_int_malo)(0)("checked")))
            Assert.Equal(0, CInt(l_dtt.Select("id = " & l_int_bueno)(0)("checked")))
            ' Una opción de otro atributo no se acepta.
            Assert.Equal("noIdentificaAtributo", PlantillaCheckList.f_str_manipularAtributoOpcionesAtributo(True, l_int_atributo, l_int_ajena, "", "01", 1))
        End Sub

        <Fact>
        Public Sub ReplicarDependientes_CopiaLosAtributosConSusOpcionesAlFinalDeLaPlantilla()
            Dim l_int_plantilla As Integer = f_int_nuevo("insert into cat_pruebaCheckList (eid, active, pruebaCheckList) values ('01', 1, @n)", "@n", f_str_nombre("p"))
            Dim l_int_lista As Integer = f_int_nuevo("insert into cat_atributo (eid, active, atributo) values ('01', 1, 'Llantas')")
            Dim l_int_atributo As Integer = f_int_nuevo("insert into cat_atributo (eid, active, atributo, id_tipoAtributo) values ('01', 1, 'Presión', 2)")
            f_int_nuevo("insert into cat_pruebaCheckList_atributo (eid, active, id_atributo, id_pruebaCheckList, orden) values ('01', 1, @a, @p, 1)", "@a", l_int_lista, "@p", l_int_plantilla)
            f_int_nuevo("insert into cat_pruebaCheckList_atributo (eid, active, id_atributo, id_pruebaCheckList, orden) values ('01', 1, @a, @p, 2)", "@a", l_int_atributo, "@p", l_int_plantilla)
            f_int_nuevo("insert into equ_opcionAtributo (eid, active, id_atributo, opcionAtributo, orden) values ('01', 1, @a, 'baja', 1)", "@a", l_int_atributo)

            Dim l_str_respuesta As String = PlantillaCheckList.f_str_replicarDependientes(l_int_plantilla, l_int_atributo.ToString(), 2, l_int_lista, "", "01", 1)
            Assert.StartsWith("ok|", l_str_respuesta)
            Dim l_strV_nuevos As String() = l_str_respuesta.Substring(3).Split(","c)
            Assert.Equal(2, l_strV_nuevos.Length)
            Assert.Equal("Presión 2", CStr(f_obj_valor("select atributo from cat_atributo where id = @id", "@id", CInt(l_strV_nuevos(1)))))
            Assert.Equal(2, CInt(f_obj_valor("select id_tipoAtributo from cat_atributo where id = @id", "@id", CInt(l_strV_nuevos(1)))))
            Assert.Equal(4, CInt(f_obj_valor("select orden from cat_pruebaCheckList_atributo where id_pruebaCheckList = @p and id_atributo = @a", "@p", l_int_plantilla, "@a", CInt(l_strV_nuevos(1)))))
            Assert.Equal("baja", CStr(f_obj_valor("select opcionAtributo from equ_opcionAtributo where id_atributo = @a", "@a", CInt(l_strV_nuevos(0)))))
            ' La lista condicional debe estar en la plantilla.
            Assert.Equal("La lista condicional no está en la plantilla", PlantillaCheckList.f_str_replicarDependientes(l_int_plantilla, l_int_atributo.ToString(), 1, l_int_atributo + 100000, "", "01", 1))
        End Sub

        <Fact>
        Public Sub ProgramacionMasiva_ProgramaEnElHuecoLibreYReportaLaQueNoCabe()
            Dim l_int_tecnico As Integer = f_int_usuario()
            Dim l_int_ot1 As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, prefijo, documento_numero) values ('01', 1, 2, 'OT', 71)")
            f_int_nuevo("insert into `doc_documento.ot` (id, active, duracionEstimada) values (@id, 1, 3)", "@id", l_int_ot1)
            Dim l_int_ot2 As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, prefijo, documento_numero) values ('01', 1, 2, 'OT', 72)")
            f_int_nuevo("insert into `doc_documento.ot` (id, active, duracionEstimada) values (@id, 1, 2)", "@id", l_int_ot2)
            ' Lunes 5 de octubre de 2026, franja de 8 a 12; el técnico está ocupado de 8 a 9.
            Dim l_dat_dia As New Date(2026, 10, 5)
            f_int_nuevo("insert into ort_programacion (eid, active, id_usuario, desde_fh, duracion) values ('01', 1, @t, @d, 1)", "@t", l_int_tecnico, "@d", l_dat_dia.AddHours(8))
            Dim l_lst_ots As New ArrayList From {l_int_ot1 & "|visita 1", l_int_ot2 & "|visita 2"}

            Dim l_str_respuesta As String = Programacion.f_str_generarProgramacionMasivaContrato(l_lst_ots, l_int_tecnico.ToString(), l_dat_dia.AddHours(8), l_dat_dia.AddHours(12), "masiva", 1,
                                                                                                 New List(Of DayOfWeek) From {DayOfWeek.Monday}, False, False, "01", "")
            Assert.StartsWith("ok|", l_str_respuesta)
            Dim l_dts As New DataSet
            l_dts.ReadXml(New IO.StringReader(l_str_respuesta.Substring(3)))
            Assert.Equal("ok", CStr(l_dts.Tables(0).Rows(0)("motivo")))
            Assert.Equal("OT-71", CStr(l_dts.Tables(0).Rows(0)("documento")))
            Assert.NotEqual("ok", CStr(l_dts.Tables(0).Rows(1)("motivo")))
            Assert.Equal(l_dat_dia.AddHours(9), CDate(f_obj_valor("select desde_fh from ort_programacion where `id_documento.ot` = @ot and id_usuario = @t and active = 1", "@ot", l_int_ot1, "@t", l_int_tecnico)))
            Assert.Equal(3.0, CDbl(f_obj_valor("select duracion from ort_programacion where `id_documento.ot` = @ot", "@ot", l_int_ot1)), 6)
            Assert.Equal(0, CInt(f_obj_valor("select count(*) from ort_programacion where `id_documento.ot` = @ot", "@ot", l_int_ot2)))

            ' Con programación parcial y la franja hasta las 13, la segunda OT toma como parte la hora libre de 12 a 13.
            l_str_respuesta = Programacion.f_str_generarProgramacionMasivaContrato(New ArrayList From {l_int_ot2 & "|visita 2"}, l_int_tecnico.ToString(), l_dat_dia.AddHours(8), l_dat_dia.AddHours(13), "masiva", 1,
                                                                                  New List(Of DayOfWeek) From {DayOfWeek.Monday}, True, False, "01", "")
            Assert.Contains("Programada en parte: 1 de 2 horas", l_str_respuesta)
            Assert.Equal(l_dat_dia.AddHours(12), CDate(f_obj_valor("select desde_fh from ort_programacion where `id_documento.ot` = @ot and active = 1", "@ot", l_int_ot2)))
        End Sub

        <Fact>
        Public Sub CorreosVisitas_AvisaAlCoordinadorLasVisitasPendientesSinOT()
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Try
                Dim l_str_eid As String = f_str_empresa()
                For Each l_kvp As KeyValuePair(Of String, String) In New Dictionary(Of String, String) From {
                        {enu_config.correoServidor.ToString, "127.0.0.1"}, {enu_config.correoPuerto.ToString, CStr(CType(l_obj_escucha.LocalEndpoint, IPEndPoint).Port)}, {enu_config.correoRemitente.ToString, "samm@prueba.local"}}
                    f_int_nuevo("insert into gen_config (eid, active, modulo, config, valor) values (@eid, 1, 'otros', @c, @v)", "@eid", l_str_eid, "@c", l_kvp.Key, "@v", l_kvp.Value)
                Next
                Dim l_int_coordinador As Integer = f_int_usuario("coordina@prueba.local")
                Dim l_str_contrato As String = f_str_nombre("contrato")
                Dim l_int_contrato As Integer = f_int_nuevo("insert into cnt_contrato (eid, active, contrato, contrato_codigo, id_usuario_coordinador) values (@eid, 1, @n, 'C1', @u)", "@eid", l_str_eid, "@n", l_str_contrato, "@u", l_int_coordinador)
                Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, equipo_serial) values ('01', 1, 'Compresor', 'S-9')")
                Dim l_int_afiliacion As Integer = f_int_nuevo("insert into cnt_contratoEquipo (eid, active, id_contrato, id_equipo) values (@eid, 1, @c, @e)", "@eid", l_str_eid, "@c", l_int_contrato, "@e", l_int_equipo)
                f_int_nuevo("insert into cnt_visitaFija (eid, active, id_contratoEquipo, fecha_ff) values (@eid, 1, @a, @f)", "@eid", l_str_eid, "@a", l_int_afiliacion, "@f", Today)
                ' Visita futura: todavía no se avisa.
                f_int_nuevo("insert into cnt_visitaFija (eid, active, id_contratoEquipo, fecha_ff) values (@eid, 1, @a, @f)", "@eid", l_str_eid, "@a", l_int_afiliacion, "@f", Today.AddDays(30))
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))

                Contrato.s_enviarcorreosVisitas(1, l_str_eid)
                Assert.True(l_tsk_servidor.Wait(10000))
                Dim l_str_recibido As String = l_tsk_servidor.Result
                Assert.Contains("RCPT TO:<coordina@prueba.local>", l_str_recibido)
                Assert.Contains(Today.ToString("yyyy-MM-dd") & " - " & l_str_contrato & " (C1) - Compresor S-9", l_str_recibido)
                Assert.DoesNotContain(Today.AddDays(30).ToString("yyyy-MM-dd"), l_str_recibido)
            Finally
                l_obj_escucha.Stop()
            End Try
        End Sub

        ' Servidor SMTP mínimo: atiende una conversación y devuelve lo que recibió.
        Private Shared Function f_str_atenderSmtp(ByVal p_obj_escucha As TcpListener) As String
            Dim l_obj_recibido As New Text.StringBuilder
            Using l_obj_cliente As TcpClient = p_obj_escucha.AcceptTcpClient()
                Dim l_obj_flujo As NetworkStream = l_obj_cliente.GetStream()
                Dim l_obj_lector As New IO.StreamReader(l_obj_flujo, Text.Encoding.ASCII)
                Dim l_obj_escritor As New IO.StreamWriter(l_obj_flujo, Text.Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                l_obj_escritor.WriteLine("220 prueba")
                Dim l_bol_datos As Boolean = False
                Do
                    Dim l_str_linea As String = l_obj_lector.ReadLine()
                    If l_str_linea Is Nothing Then Exit Do
                    l_obj_recibido.AppendLine(l_str_linea)
                    If l_bol_datos Then
                        If l_str_linea = "." Then l_bol_datos = False : l_obj_escritor.WriteLine("250 recibido")
                    ElseIf l_str_linea.StartsWith("EHLO", StringComparison.OrdinalIgnoreCase) OrElse l_str_linea.StartsWith("HELO", StringComparison.OrdinalIgnoreCase) Then
                        l_obj_escritor.WriteLine("250 prueba")
                    ElseIf l_str_linea.StartsWith("DATA", StringComparison.OrdinalIgnoreCase) Then
                        l_bol_datos = True
                        l_obj_escritor.WriteLine("354 enviar")
                    ElseIf l_str_linea.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase) Then
                        l_obj_escritor.WriteLine("221 fin")
                        Exit Do
                    Else
                        l_obj_escritor.WriteLine("250 ok")
                    End If
                Loop
            End Using
            Return l_obj_recibido.ToString()
        End Function
    End Class

End Namespace
