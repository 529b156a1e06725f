Imports Xunit
Imports samcore

Namespace samcore_pruebas

    ''' <summary>Reglas de los servicios de samcore de las que dependen los trabajos del sitio.</summary>
    Public Class PruebasServicios

        Private Shared Function f_int_crearAlquiler(ByVal p_str_prefijo As String, ByVal p_int_numero As Integer) As Integer
            Return f_int_insertar("insert into doc_documento (eid, active, prefijo, documento_numero) values ('01', 1, @prefijo, @numero)", "@prefijo", p_str_prefijo, "@numero", p_int_numero)
        End Function

        Private Shared Function f_int_crearEquipo(ByVal p_dbl_horometro As Double, ByVal p_dat_lectura As Date) As Integer
            Return f_int_insertar("insert into equ_equipo (eid, active, equipo, horometroActual, ultimaLectura_fh) values ('01', 1, @equipo, @horometro, @lectura)",
                                  "@equipo", f_str_unico("EQ"), "@horometro", p_dbl_horometro, "@lectura", p_dat_lectura)
        End Function

        <Fact>
        Public Sub Despacho_EquipoEnOtroAlquilerNoSePuedeReservar()
            Dim l_int_equipo As Integer = f_int_crearEquipo(0, Today)
            Dim l_int_alquilerA As Integer = f_int_crearAlquiler("ALQ", 501)
            Dim l_int_alquilerB As Integer = f_int_crearAlquiler("ALQ", 502)
            s_ejecutar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, estadoalquiler, fechaDespacho_ff) values ('01', 1, @alquiler, @equipo, 2, @fecha)",
                       "@alquiler", l_int_alquilerA, "@equipo", l_int_equipo, "@fecha", Today.AddDays(-3))

            Dim l_obj_despacho As IDespacho = FabricaDespacho.f_obj_despacho()
            Assert.True(l_obj_despacho.f_bol_equipoalquilado(l_int_equipo, l_int_alquilerA))
            Assert.False(l_obj_despacho.f_bol_equipoalquilado(l_int_equipo, l_int_alquilerB))
            Assert.Equal("ALQ-501", l_obj_despacho.f_str_equipoAlquiladoOtroAlquiler(l_int_equipo, l_int_alquilerB, Today))

            Dim l_str_reserva As String = FabricaConfiguracion.f_obj_obtenerconfiguracion().f_str_reservarEquipo(l_int_alquilerB, l_int_equipo, 0, Today, Today.AddDays(5), 1, "01")
            Assert.StartsWith(respuesta.incorrecto.ToString() & "|", l_str_reserva)
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from equ_detalleAlquiler where `id_documento.alquiler` = @a", "@a", l_int_alquilerB)))
        End Sub

        <Fact>
        Public Sub Reserva_EquipoLibreQuedaReservadoEnElAlquiler()
            Dim l_int_equipo As Integer = f_int_crearEquipo(0, Today)
            Dim l_int_alquiler As Integer = f_int_crearAlquiler("ALQ", 503)

            Dim l_obj_config As IConfiguracion = FabricaConfiguracion.f_obj_obtenerconfiguracion()
            Assert.Equal(respuesta.correcto.ToString() & "|", l_obj_config.f_str_reservarEquipo(l_int_alquiler, l_int_equipo, 0, Today, Today.AddDays(5), 1, "01"))
            ' Un modelo de equipo se reserva sin serial y cuenta como equipo; un repuesto, por cantidad.
            Assert.Equal(respuesta.correcto.ToString() & "|", l_obj_config.f_str_reservarModeloEquipo(l_int_alquiler, 55, 0, Today, Today.AddDays(5), 1, "01"))
            Dim l_str_repuesto As String = f_str_unico("REP")
            Dim l_int_repuesto As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, @c)", "@c", l_str_repuesto)
            Assert.Equal(respuesta.correcto.ToString() & "|", l_obj_config.f_str_reservarRepuestos(l_int_alquiler, l_int_repuesto, Today, Today.AddDays(5), 0, "3", 1, "01"))
            ' la línea lleva el nombre de su catálogo, el que muestran el despacho y la devolución
            Assert.Equal(l_str_repuesto, CStr(f_obj_escalar("select detalleAlquiler from equ_detalleAlquiler where `id_documento.alquiler` = @a and id_catalogo = @c", "@a", l_int_alquiler, "@c", l_int_repuesto)))
            Assert.Equal(2, l_obj_config.f_dtt_consultaEquiposXalquiler(l_int_alquiler, "id, id_equipo, estadoalquiler").Rows.Count)
            Assert.Equal(3, CInt(l_obj_config.f_dtt_consultaRepuestosXalquiler(l_int_alquiler, "id, cantidadSolicitada").Rows(0)("cantidadSolicitada")))

            ' Una línea reservada (no despachada) se puede quitar.
            Dim l_int_detalle As Integer = CInt(f_obj_escalar("select id from equ_detalleAlquiler where `id_documento.alquiler` = @a and id_equipo = @e", "@a", l_int_alquiler, "@e", l_int_equipo))
            Assert.Equal("", l_obj_config.f_str_eliminarDetalle(l_int_detalle, 1))
            Assert.Equal(1, l_obj_config.f_dtt_consultaEquiposXalquiler(l_int_alquiler, "id").Rows.Count)
        End Sub

        <Fact>
        Public Sub Sucursal_HijaHeredaElCodigoRecursivoYNoRepiteCodigo()
            Dim l_int_tercero As Integer = f_int_insertar("insert into ter_tercero (eid, active, tercero) values ('01', 1, @t)", "@t", f_str_unico("ter"))
            Dim l_obj As Isucursal = Fabricasucursal.obtenerSucursal(1, "01")

            Dim l_str_raiz As String = l_obj.f_str_sucursal(0, 0, l_int_tercero, 0, 0, 0, "Principal", "P1", "", "", "", "", "")
            Assert.Contains(respuesta.ok_insert.ToString(), l_str_raiz)
            Dim l_int_raiz As Integer = CInt(l_str_raiz.Split("|"c)(1))
            Dim l_int_hija As Integer = CInt(l_obj.f_str_sucursal(0, l_int_raiz, l_int_tercero, 0, 0, 0, "Bodega norte", "P2", "", "", "", "", "").Split("|"c)(1))

            Dim l_str_codigoRaiz As String = CStr(f_obj_escalar("select codigorecursiva from ter_sucursal where id = @id", "@id", l_int_raiz))
            Dim l_str_codigoHija As String = CStr(f_obj_escalar("select codigorecursiva from ter_sucursal where id = @id", "@id", l_int_hija))
            Assert.Equal(l_int_tercero & ".001.", l_str_codigoRaiz)
            Assert.Equal(l_str_codigoRaiz & "001.", l_str_codigoHija)

            Dim l_str_repetido As String = l_obj.f_str_sucursal(0, 0, l_int_tercero, 0, 0, 0, "Otra", "P1", "", "", "", "", "")
            Assert.StartsWith(respuesta.fallido.ToString(), l_str_repetido)
        End Sub

        <Fact>
        Public Sub Firma_UnObjetoSeFirmaUnaSolaVez()
            Dim l_int_documento As Integer = f_int_crearAlquiler("COT", 601)
            Dim l_obj As IFirmas = FabricaFirmas.f_obj_obtenerFirma("01", 1)
            Dim l_bytV_imagen() As Byte = {137, 80, 78, 71, 1, 2, 3}

            Dim l_str As String = l_obj.f_str_firmarObjeto(l_int_documento, "doc_documento_cotizacion", "", l_bytV_imagen)
            Assert.Equal(respuesta.exito.ToString(), l_str.Split("|"c)(0))
            Dim l_obj_guardada() As Byte = CType(f_obj_escalar("select archivobinario from gen_firma where id = @id", "@id", CInt(l_str.Split("|"c)(1))), Byte())
            Assert.Equal(l_bytV_imagen, l_obj_guardada)

            Assert.Equal(respuesta.fallo.ToString(), l_obj.f_str_firmarObjeto(l_int_documento, "doc_documento_cotizacion", "", l_bytV_imagen).Split("|"c)(0))
            Assert.Equal(1, l_obj.f_dtt_consultarFirmas("idobjeto = " & l_int_documento & " and tabla = 'doc_documento_cotizacion'", "", "id").Rows.Count)
        End Sub

        <Fact>
        Public Sub Tarifas_PorDefectoDelCatalogoUnaVezPorLinea()
            Dim l_int_alquiler As Integer = f_int_crearAlquiler("ALQ", 701)
            Dim l_int_elemento As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, @c)", "@c", f_str_unico("repuesto"))
            Dim l_int_tarifa As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo, precioVenta) values ('01', 1, 'Arriendo mensual', 250)")
            s_ejecutar("insert into cat_tarifaCatalogo (eid, active, id_catalogo_elemento, id_catalogo_tarifa, id_tipotarifa) values ('01', 1, @e, @t, 1)", "@e", l_int_elemento, "@t", l_int_tarifa)
            Dim l_int_detalle As Integer = f_int_insertar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, id_catalogo, estadoalquiler) values ('01', 1, @a, 0, @e, 0)",
                                                          "@a", l_int_alquiler, "@e", l_int_elemento)
            Dim l_dtt As New DataTable
            For Each l_str As String In {"id_detalle", "id_catalogo", "id_equipo", "id_alquiler"}
                l_dtt.Columns.Add(l_str)
            Next
            l_dtt.Rows.Add(l_int_detalle, l_int_elemento, 0, l_int_alquiler)

            Dim l_obj As ITarifa = FabricaTarifa.f_obj_obtenerTarifas()
            Assert.Contains(respuesta._exitoso.ToString(), l_obj.f_str_crearTarifasXDefecto(l_dtt, 1, "01"))
            Assert.Contains(respuesta._exitoso.ToString(), l_obj.f_str_crearTarifasXDefecto(l_dtt, 1, "01"))

            Dim l_dtt_tarifas As DataTable = FabricaConfiguracion.f_obj_obtenerconfiguracion().f_dtt_consultartarifas(l_int_detalle, "id, id_itemdocumento, id_tipotarifa")
            Assert.Equal(1, l_dtt_tarifas.Rows.Count)
            Assert.Equal(250.0, CDbl(f_obj_escalar("select valorUnitarioPlaneado from doc_itemDocumento where id = @id", "@id", CInt(l_dtt_tarifas.Rows(0)("id_itemdocumento")))))
        End Sub

        <Fact>
        Public Sub Fallas_SeRegistranEnElReporteSoloSiTodoExiste()
            Dim l_str_serial As String = f_str_unico("SER")
            s_ejecutar("insert into equ_equipo (eid, active, equipo, equipo_serial) values ('01', 1, 'Compresor', @s)", "@s", l_str_serial)
            Dim l_str_numero As String = f_str_unico("RT")
            Dim l_int_reporte As Integer = f_int_insertar("insert into ort_reporteTecnico (eid, active, numero) values ('01', 1, @n)", "@n", l_str_numero)
            Dim l_str_falla As String = f_str_unico("F")
            Dim l_int_falla As Integer = f_int_insertar("insert into equ_falla (eid, active, falla, falla_codigo) values ('01', 1, 'Fuga', @c)", "@c", l_str_falla)
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("falla")
            l_dtt.Rows.Add(l_str_falla)
            l_dtt.Rows.Add("NO-EXISTE")

            Dim l_obj As FabricaFalla = FabricaFalla.obtenerFalla()
            Assert.Equal("falla:NO-EXISTE;", l_obj.f_str_registrarFalla(l_str_serial, l_dtt, "2026-01-01", l_str_numero, 0))
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from ort_reporteTecnico_falla where id_reportetecnico = @r", "@r", l_int_reporte)))

            l_dtt.Rows.RemoveAt(1)
            Assert.Equal("", l_obj.f_str_registrarFalla(l_str_serial, l_dtt, "2026-01-01", l_str_numero, 0))
            Assert.Equal(l_int_falla, CInt(f_obj_escalar("select id_falla from ort_reporteTecnico_falla where id_reportetecnico = @r", "@r", l_int_reporte)))
        End Sub

        <Fact>
        Public Sub Bandeja_SoloProgramacionesDelTecnicoSinReporte()
            Dim l_int_tecnico As Integer = f_int_crearUsuario(f_str_unico("tec"), "t", 1)
            Dim l_int_ot As Integer = f_int_crearAlquiler("OT", 801)
            Dim l_int_pendiente As Integer = f_int_insertar("insert into ort_programacion (eid, active, `id_documento.ot`, id_usuario, desde_fh) values ('01', 1, @ot, @tec, @f)", "@ot", l_int_ot, "@tec", l_int_tecnico, "@f", Today)
            Dim l_int_reporte As Integer = f_int_insertar("insert into ort_reporteTecnico (eid, active) values ('01', 1)")
            s_ejecutar("insert into ort_programacion (eid, active, `id_documento.ot`, id_usuario, desde_fh, id_reporteTecnico) values ('01', 1, @ot, @tec, @f, @r)", "@ot", l_int_ot, "@tec", l_int_tecnico, "@f", Today, "@r", l_int_reporte)
            s_ejecutar("insert into ort_programacion (eid, active, `id_documento.ot`, id_usuario, desde_fh) values ('01', 1, @ot, 1, @f)", "@ot", l_int_ot, "@f", Today)

            Dim l_dtt As DataTable = FServicios.getServicios("01", "", l_int_tecnico).bandejaServicios(0)
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal(l_int_pendiente, CInt(l_dtt.Rows(0)("id_programacion")))
            Assert.Equal("OT", CStr(l_dtt.Rows(0)("prefijo")))
        End Sub

        <Fact>
        Public Sub ListaChequeo_AtributosEnOrdenYOpcionPorDefectoMarcada()
            Dim l_int_lista As Integer = f_int_insertar("insert into cat_pruebaCheckList (eid, active, pruebaCheckList) values ('01', 1, @l)", "@l", f_str_unico("lista"))
            Dim l_int_texto As Integer = f_int_insertar("insert into cat_atributo (eid, active, atributo, id_tipoAtributo, id_seccionAtributo) values ('01', 1, 'Observación', 6, 3)")
            Dim l_int_opcion As Integer = f_int_insertar("insert into cat_atributo (eid, active, atributo, id_tipoAtributo, id_seccionAtributo) values ('01', 1, 'Estado', 4, 3)")
            s_ejecutar("insert into cat_pruebaCheckList_atributo (eid, active, id_pruebaCheckList, id_atributo, orden) values ('01', 1, @l, @a, 2)", "@l", l_int_lista, "@a", l_int_texto)
            s_ejecutar("insert into cat_pruebaCheckList_atributo (eid, active, id_pruebaCheckList, id_atributo, orden, valorDefecto) values ('01', 1, @l, @a, 1, 'Bueno')", "@l", l_int_lista, "@a", l_int_opcion)
            s_ejecutar("insert into equ_opcionAtributo (eid, active, id_atributo, opcionAtributo, orden) values ('01', 1, @a, 'Bueno', 1)", "@a", l_int_opcion)
            s_ejecutar("insert into equ_opcionAtributo (eid, active, id_atributo, opcionAtributo, orden) values ('01', 1, @a, 'Malo', 2)", "@a", l_int_opcion)

            Dim l_obj As IServiciosPlantillas = FServiciosPlantillas.getServiciosPlantillas("01", "", 1)
            Dim l_dtt As DataTable = l_obj.obtenerPlantilla(l_int_lista)
            Assert.Equal({l_int_opcion, l_int_texto}, l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("id"))).ToArray())
            Assert.Equal(4, CInt(l_dtt.Rows(0)("tipo")))

            Dim l_dtt_opciones As DataTable = l_obj.obtenerAtributoOpcionAtributo_checked(CStr(l_int_lista))
            Assert.Equal({1, 0}, l_dtt_opciones.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("checked"))).ToArray())
        End Sub

        <Fact>
        Public Sub AlquilerDesdeCotizacion_ReservaLosElementosDeLasTarifasCotizadas()
            Dim l_int_cotizacion As Integer = f_int_crearAlquiler("COT", 901)
            Dim l_int_alquiler As Integer = f_int_insertar("insert into doc_documento (eid, active, prefijo, documento_numero, fechaSugerida_fh, fechaCierre_ff) values ('01', 1, 'ALQ', 902, @d, @h)",
                                                           "@d", Today, "@h", Today.AddDays(30))
            Dim l_int_tarifa As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, 'Tarifa mensual')")
            Dim l_int_modelo As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, 'Generador 20 kVA')")
            s_ejecutar("insert into `cat_catalogo.equipo` (id, eid, active) values (@id, '01', 1)", "@id", l_int_modelo)
            Dim l_int_repuesto As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, 'Cable')")
            s_ejecutar("insert into `cat_catalogo.repuesto` (id, eid, active) values (@id, '01', 1)", "@id", l_int_repuesto)
            s_ejecutar("insert into cat_tarifaCatalogo (eid, active, id_catalogo_elemento, id_catalogo_tarifa) values ('01', 1, @e, @t)", "@e", l_int_modelo, "@t", l_int_tarifa)
            s_ejecutar("insert into cat_tarifaCatalogo (eid, active, id_catalogo_elemento, id_catalogo_tarifa) values ('01', 1, @e, @t)", "@e", l_int_repuesto, "@t", l_int_tarifa)
            s_ejecutar("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, cantidadPlaneado) values ('01', 1, @c, @t, 2)", "@c", l_int_cotizacion, "@t", l_int_tarifa)

            Dim l_obj As IConfiguracion = FabricaConfiguracion.f_obj_obtenerconfiguracion()
            Assert.Equal("", l_obj.f_str_configuracionCOTALQ(l_int_alquiler, CStr(l_int_cotizacion), 1, "01", ""))
            Assert.Equal(2, l_obj.f_dtt_consultaEquiposXalquiler(l_int_alquiler, "id").Rows.Count)
            Dim l_dtt_repuestos As DataTable = l_obj.f_dtt_consultaRepuestosXalquiler(l_int_alquiler, "id_catalogo, cantidadSolicitada")
            Assert.Equal(1, l_dtt_repuestos.Rows.Count)
            Assert.Equal(2, CInt(l_dtt_repuestos.Rows(0)("cantidadSolicitada")))
        End Sub

        <Fact>
        Public Sub ReporteTecnico_UnaProgramacionPorTecnicoYActividadLigadaAlReporte()
            Dim l_str_login As String = f_str_unico("tec")
            Dim l_int_tecnico As Integer = f_int_crearUsuario(l_str_login, "t", 1)
            Dim l_int_ot As Integer = f_int_crearAlquiler("OT", 1001)
            Dim l_str_codigo As String = f_str_unico("ACT")
            Dim l_int_actividad As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo, codigoInventario) values ('01', 1, 'Cambio de aceite', @c)", "@c", l_str_codigo)
            s_ejecutar("insert into `cat_catalogo.actividad` (id, eid, active) values (@id, '01', 1)", "@id", l_int_actividad)
            Dim l_dat_inicio As Date = Today.AddHours(8)

            Dim l_obj As IDiarioTecnico = FabricaDiarioTecnico.f_obj_obtenerDiario(1, "01", "")
            Dim l_str As String = l_obj.f_str_crearReporteTecnico(New ArrayList From {l_int_ot}, New ArrayList From {l_str_codigo, "SAMMVF"}, New ArrayList From {l_int_tecnico, l_str_login},
                                                                  l_dat_inicio, 2.5, "Se cambió el aceite", "", "", False, False, "", "", "sin novedad", "", "")
            Assert.StartsWith("ok|", l_str)
            Dim l_int_reporte As Integer = CInt(l_str.Substring(3))
            Assert.Equal("Se cambió el aceite", CStr(f_obj_escalar("select trabajos from ort_reporteTecnico where id = @id", "@id", l_int_reporte)))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from ort_programacion where id_reporteTecnico = @r and id_usuario = @t and `id_catalogo.actividad` = @a and `id_documento.ot` = @ot",
                                               "@r", l_int_reporte, "@t", l_int_tecnico, "@a", l_int_actividad, "@ot", l_int_ot)))
            Assert.Equal(2.5, CDbl(f_obj_escalar("select duracion from ort_programacion where id_reporteTecnico = @r", "@r", l_int_reporte)))
            ' del tipo reportada (6), el que leen las páginas del reporte técnico
            Assert.Equal(6, CInt(f_obj_escalar("select id_tipoProgramacion from ort_programacion where id_reporteTecnico = @r", "@r", l_int_reporte)))
        End Sub


        <Fact>
        Public Sub ReporteTecnico_DesdeUnaProgramacion_EstaQuedaConLaActividadReportada()
            ' la pestaña de equipos del reporte técnico lee la actividad de cada programación reportada
            Dim l_str_login As String = f_str_unico("tec")
            Dim l_int_tecnico As Integer = f_int_crearUsuario(l_str_login, "t", 1)
            Dim l_int_ot As Integer = f_int_crearAlquiler("OT", 1002)
            Dim l_str_codigo As String = f_str_unico("ACT")
            Dim l_int_actividad As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo, codigoInventario) values ('01', 1, 'Ajuste', @c)", "@c", l_str_codigo)
            s_ejecutar("insert into `cat_catalogo.actividad` (id, eid, active) values (@id, '01', 1)", "@id", l_int_actividad)
            Dim l_int_prog As Integer = f_int_insertar("insert into ort_programacion (eid, active, `id_documento.ot`, id_usuario, desde_fh, duracion, id_tipoProgramacion) values ('01', 1, @ot, @t, @f, 1, 1)", "@ot", l_int_ot, "@t", l_int_tecnico, "@f", Today.AddHours(9))

            Dim l_str As String = FabricaDiarioTecnico.f_obj_obtenerDiario(1, "01", "").f_str_crearReporteTecnico(New ArrayList From {l_int_ot}, New ArrayList From {l_str_codigo}, New ArrayList From {l_str_login},
                                                                                                              Today.AddHours(9), 1, "ajustado", "", "", False, False, "", "", "", "", "", l_int_prog)
            Assert.StartsWith("ok|", l_str)
            Assert.Equal(l_int_actividad, CInt(f_obj_escalar("select `id_catalogo.actividad` from ort_programacion where id = @id and id_reporteTecnico = @r", "@id", l_int_prog, "@r", CInt(l_str.Substring(3)))))
        End Sub

        <Fact>
        Public Sub ReporteTecnico_ControlDeTiemposNoRepiteNiCruzaHoras()
            Dim l_str_login As String = f_str_unico("tec")
            f_int_crearUsuario(l_str_login, "t", 1)
            Dim l_int_ot As Integer = f_int_crearAlquiler("OT", 1002)
            Dim l_dat_inicio As Date = Today.AddHours(9)
            Dim l_obj As IDiarioTecnico = FabricaDiarioTecnico.f_obj_obtenerDiario(1, "01", "")
            Dim l_tup As (Texto As String, TextoEnriquecido As String) = ("trabajo", "<b>trabajo</b>")

            ' el reporte nuevo vuelve como "multiple|id" (el formulario lo completa); repetido, devuelve el mismo sin crear otro
            Dim l_str_nuevo As String = l_obj.f_str_crearReporteTecnicoConControlTiempos(New ArrayList From {CStr(l_int_ot)}, New ArrayList, New ArrayList From {l_str_login}, l_dat_inicio, 2, l_tup, l_tup, l_tup, False, False, "", "", "", "", "")
            Assert.StartsWith(respuesta.multiple.ToString() & "|", l_str_nuevo)
            Assert.Equal(l_str_nuevo, l_obj.f_str_crearReporteTecnicoConControlTiempos(New ArrayList From {CStr(l_int_ot)}, New ArrayList, New ArrayList From {l_str_login}, l_dat_inicio, 2, l_tup, l_tup, l_tup, False, False, "", "", "", "", ""))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from ort_reporteTecnico where `id_documento.ot` = @ot", "@ot", l_int_ot)))

            Dim l_str_cruce As String = l_obj.f_str_crearReporteTecnicoConControlTiempos(New ArrayList From {"0"}, New ArrayList, New ArrayList From {l_str_login}, l_dat_inicio.AddHours(1), 1, l_tup, l_tup, l_tup, False, False, "", "", "", "", "")
            Assert.StartsWith(respuesta.fallo.ToString() & "|", l_str_cruce)
        End Sub

        <Fact>
        Public Sub Despacho_CreaLaSalidaYPasaLosElementosAlCliente()
            Dim l_int_tipo As Integer = f_int_insertar("insert into doc_tipoDocumento (eid, active, tipoDocumento) values ('01', 1, 'Salida')")
            s_ejecutar("insert into doc_estadoTipoDocumento (eid, active, estadoTipoDocumento, id_tipoDocumento, orden) values ('01', 1, 'Abierta', @t, 1)", "@t", l_int_tipo)
            Dim l_int_subtipo As Integer = f_int_insertar("insert into doc_subtipoDocumento (eid, active, subtipoDocumento, prefijo, consecutivo, id_tipoDocumento) values ('01', 1, 'Despacho', 'DES', 10, @t)", "@t", l_int_tipo)
            Dim l_int_alquiler As Integer = f_int_insertar("insert into doc_documento (eid, active, prefijo, documento_numero, id_tercero_cliente) values ('01', 1, 'ALQ', 1101, 77)")
            Dim l_int_equipo As Integer = f_int_crearEquipo(100, Today.AddDays(-10))
            Dim l_int_lineaEquipo As Integer = f_int_insertar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, esSerializado, estadoalquiler) values ('01', 1, @a, 0, 1, 0)", "@a", l_int_alquiler)
            Dim l_int_repuesto As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, 'Cable')")
            Dim l_int_lineaRepuesto As Integer = f_int_insertar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, id_catalogo, cantidadSolicitada, estadoalquiler) values ('01', 1, @a, 0, @c, 5, 0)",
                                                                "@a", l_int_alquiler, "@c", l_int_repuesto)
            s_ejecutar("insert into cat_catalogo_bodega (eid, active, id_catalogo, id_bodega, existencia) values ('01', 1, @c, 9, 20)", "@c", l_int_repuesto)

            Dim l_dtt_equipos As New DataTable
            For Each l_str_columna As String In {"fechaDespachoEqu", "equipo", "serial", "horometroActual", "id_equipo", "id_detalleAlquiler", "id_tercero", "sucursal", "id_alquiler"}
                l_dtt_equipos.Columns.Add(l_str_columna)
            Next
            l_dtt_equipos.Rows.Add(Today, "Compresor", "S1", 120, l_int_equipo, l_int_lineaEquipo, 77, 3, l_int_alquiler)
            Dim l_dtt_repuestos As New DataTable
            For Each l_str_columna As String In {"repuesto", "id_catalogo", "cantidadDespacho", "id_detalleAlquiler"}
                l_dtt_repuestos.Columns.Add(l_str_columna)
            Next
            l_dtt_repuestos.Rows.Add("Cable", l_int_repuesto, "2", l_int_lineaRepuesto)

            Dim l_obj As IDespacho = FabricaDespacho.f_obj_despacho()
            Dim l_str As String = l_obj.f_str_realizarDespacho(l_dtt_equipos, l_dtt_repuestos, New DataTable, 3, Today, l_int_alquiler, "obs", l_int_subtipo, 1, "01")
            Assert.StartsWith("ok|", l_str)
            ' el consecutivo del subtipo es el número siguiente
            Assert.Equal("DES-10", l_str.Split("|"c)(2))
            Dim l_int_salida As Integer = CInt(l_str.Split("|"c)(1))
            Assert.True(l_obj.f_bol_equipoalquilado(l_int_equipo, l_int_alquiler))
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from alq_detallealquiler_itemdocumento x inner join doc_itemDocumento i on i.id = x.id_itemdocumento where i.id_documento = @s", "@s", l_int_salida)))

            Assert.Equal("", l_obj.f_str_afiliarDocumentoSalida(l_int_alquiler, CStr(l_int_salida), 0, 1, Today, 9, l_dtt_equipos, l_dtt_repuestos, New DataTable))
            Assert.Equal(77, CInt(f_obj_escalar("select id_tercero from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(120.0, CDbl(f_obj_escalar("select horometroActual from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(18.0, CDbl(f_obj_escalar("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = 9", "@c", l_int_repuesto)))

            ' La facturación de las líneas despachadas empieza el día del despacho.
            Assert.Equal("", l_obj.f_str_ajustefechasInicio(l_dtt_equipos, l_dtt_repuestos, 3, Today, l_int_alquiler, 1, "01"))
            Assert.Equal(Today, CDate(f_obj_escalar("select fechaInicioFactura_fh from equ_detalleAlquiler where id = @id", "@id", l_int_lineaRepuesto)))
        End Sub

        <Fact>
        Public Sub Devolucion_EntradaDevuelveEquiposYRepuestosHastaCompletarLoAlquilado()
            Dim l_int_tipo As Integer = f_int_insertar("insert into doc_tipoDocumento (eid, active, tipoDocumento) values ('01', 1, 'Entrada')")
            Dim l_int_subtipo As Integer = f_int_insertar("insert into doc_subtipoDocumento (eid, active, subtipoDocumento, prefijo, consecutivo, id_tipoDocumento) values ('01', 1, 'Devolución', 'DEV', 0, @t)", "@t", l_int_tipo)
            Dim l_int_alquiler As Integer = f_int_crearAlquiler("ALQ", 1201)
            Dim l_int_equipo As Integer = f_int_crearEquipo(100, Today.AddDays(-10))
            Dim l_int_lineaEquipo As Integer = f_int_insertar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, estadoalquiler) values ('01', 1, @a, @e, 1)", "@a", l_int_alquiler, "@e", l_int_equipo)
            Dim l_int_repuesto As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, 'Andamio')")
            Dim l_int_lineaRepuesto As Integer = f_int_insertar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, id_catalogo, cantidadalquilada, estadoalquiler) values ('01', 1, @a, 0, @c, 5, 1)",
                                                                "@a", l_int_alquiler, "@c", l_int_repuesto)
            s_ejecutar("insert into cat_catalogo_bodega (eid, active, id_catalogo, id_bodega, existencia) values ('01', 1, @c, 9, 10)", "@c", l_int_repuesto)

            Dim l_dtt_equipos As New DataTable
            For Each l_str_columna As String In {"id", "id_equipo", "id_sucursal", "fechaDev", "horometro"}
                l_dtt_equipos.Columns.Add(l_str_columna)
            Next
            l_dtt_equipos.Rows.Add(l_int_lineaEquipo, l_int_equipo, 4, Today, 150)
            Dim l_dtt_repuestos As New DataTable
            For Each l_str_columna As String In {"id", "id_repuesto", "id_bodega", "cantidad", "cantidadfalta"}
                l_dtt_repuestos.Columns.Add(l_str_columna)
            Next
            l_dtt_repuestos.Rows.Add(l_int_lineaRepuesto, l_int_repuesto, 9, 2, 0)

            Dim l_obj As IDevolucion = New Devolucion()
            Dim l_str As String = l_obj.f_str_devolverElementos(l_dtt_equipos, l_dtt_repuestos, New DataTable, l_int_alquiler, l_int_subtipo, 9, 4, 0, Today, "", False, 0, "", 0, 1, "01")
            Assert.StartsWith(respuesta.exito.ToString() & "|", l_str)
            Assert.Equal("DEV", CStr(f_obj_escalar("select prefijo from doc_documento where id = @id", "@id", CInt(l_str.Split("|"c)(1)))))
            Assert.Equal(4, CInt(f_obj_escalar("select estadoalquiler from equ_detalleAlquiler where id = @id", "@id", l_int_lineaEquipo)))
            Assert.Equal(4, CInt(f_obj_escalar("select id_sucursal from equ_equipo where id = @id", "@id", l_int_equipo)))
            Assert.Equal(1, CInt(f_obj_escalar("select estadoalquiler from equ_detalleAlquiler where id = @id", "@id", l_int_lineaRepuesto)))
            Assert.Equal(12.0, CDbl(f_obj_escalar("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = 9", "@c", l_int_repuesto)))

            ' Devueltos 2 y 1 faltante + 2 más completan los 5 alquilados: la línea queda devuelta.
            l_dtt_repuestos.Rows(0)("cantidad") = 2
            l_dtt_repuestos.Rows(0)("cantidadfalta") = 1
            l_obj.f_str_devolverElementos(New DataTable, l_dtt_repuestos, New DataTable, l_int_alquiler, l_int_subtipo, 9, 4, 0, Today, "", False, 0, "", 0, 1, "01")
            Assert.Equal(4, CInt(f_obj_escalar("select estadoalquiler from equ_detalleAlquiler where id = @id", "@id", l_int_lineaRepuesto)))
        End Sub

        <Fact>
        Public Sub ValorTarifa_ElCotizadoEnElOrigenDelAlquiler()
            Dim l_int_cotizacion As Integer = f_int_crearAlquiler("COT", 1301)
            Dim l_int_alquiler As Integer = f_int_insertar("insert into doc_documento (eid, active, prefijo, documento_numero, id_documento) values ('01', 1, 'ALQ', 1302, @c)", "@c", l_int_cotizacion)
            s_ejecutar("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, valorUnitarioPlaneado, porcdto) values ('01', 1, @c, 501, 300, 10)", "@c", l_int_cotizacion)

            Dim l_obj As ITarifa = FabricaTarifa.f_obj_obtenerTarifas()
            Dim l_dbl_valor As Double = 250, l_dbl_descuento As Double = 0
            l_obj.s_calcularValorTarifa(l_int_alquiler, 501, 0, 0, l_dbl_valor, l_dbl_descuento)
            Assert.Equal(300.0, l_dbl_valor)
            Assert.Equal(10.0, l_dbl_descuento)

            l_dbl_valor = 250 : l_dbl_descuento = 0
            l_obj.s_calcularValorTarifa(l_int_alquiler, 502, 0, 0, l_dbl_valor, l_dbl_descuento)
            Assert.Equal(250.0, l_dbl_valor)
        End Sub

        <Fact>
        Public Sub Horometro_NoPuedeSerMenorQueElActualDespuesDeLaUltimaLectura()
            Dim l_int_equipo As Integer = f_int_crearEquipo(100, Today.AddDays(-1))
            Dim l_obj_equipo As IEquipo = FabricaEquipo.f_str_CrearEquipo(1, "01")

            Assert.NotEqual("", l_obj_equipo.f_str_ValidarHorometro(90, l_int_equipo, Today))
            Assert.Equal("", l_obj_equipo.f_str_ValidarHorometro(110, l_int_equipo, Today))
            Assert.Equal("", l_obj_equipo.f_str_ValidarHorometro(90, l_int_equipo, Today.AddDays(-5)))
        End Sub

        <Fact>
        Public Sub Devolucion_SubtipoSinEstadoQueAfecteInventario()
            Dim l_int_tipo As Integer = f_int_insertar("insert into doc_tipoDocumento (eid, active, tipoDocumento) values ('01', 1, @t)", "@t", f_str_unico("tipo"))
            Dim l_int_subtipo As Integer = f_int_insertar("insert into doc_subtipoDocumento (eid, active, subtipoDocumento, id_tipoDocumento) values ('01', 1, 'DEV', @tipo)", "@tipo", l_int_tipo)
            Dim l_obj_estado As New samcore.Utilitario.Documento.EstadoDocumento(0, "01")
            Assert.False(l_obj_estado.f_bol_puedeAfectarInventario(l_int_subtipo))

            s_ejecutar("insert into doc_estadoTipoDocumento (eid, active, estadoTipoDocumento, id_tipoDocumento, afectaInventario) values ('01', 1, 'Aprobado', @tipo, 1)", "@tipo", l_int_tipo)
            Assert.True(l_obj_estado.f_bol_puedeAfectarInventario(l_int_subtipo))
        End Sub

        <Fact>
        Public Sub Auditoria_RestaurarReactivaElRegistro()
            Dim l_int_id As Integer = f_int_insertar("insert into gen_config (eid, active, config, modulo, valor) values ('01', 0, @c, 'pruebas', '1')", "@c", f_str_unico("cfg"))
            Assert.Equal("", samcore.Aplicacion.f_str_restaurar(l_int_id, "gen_config", "01", "", 1))
            Assert.True(CBool(f_obj_escalar("select active from gen_config where id = @id", "@id", l_int_id)))
            Assert.NotEqual("", samcore.Aplicacion.f_str_restaurar(l_int_id, "tabla_que_no_existe", "01", "", 1))
        End Sub

        <Fact>
        Public Sub ParametroGeneral_PorConfigModuloYEmpresa()
            Dim l_str_config As String = f_str_unico("cfg")
            s_ejecutar("insert into gen_config (eid, active, config, modulo, valor) values ('01', 1, @c, 'pruebas', 'uno')", "@c", l_str_config)
            s_ejecutar("insert into gen_config (eid, active, config, modulo, valor) values ('02', 1, @c, 'pruebas', 'dos')", "@c", l_str_config)

            Assert.Equal("dos", samcore.Aplicacion.f_str_parametroGeneral(l_str_config, "pruebas", "02"))
            Assert.Equal("", samcore.Aplicacion.f_str_parametroGeneral(l_str_config, "otros", "01"))
            ' una empresa sin el parámetro ni empresa padre toma el de la empresa por defecto (01)
            Assert.Equal("uno", samcore.Aplicacion.f_str_parametroGeneral(l_str_config, "pruebas", "03"))
        End Sub

        <Fact>
        Public Sub RegistroEditable_SoloSinUidOConLaLicenciaPropia()
            Assert.True(samcore.Aplicacion.f_bol_registroEditable("", "gen_config"))
            Assert.False(samcore.Aplicacion.f_bol_registroEditable("OTRA-LICENCIA", "gen_config"))
        End Sub

        <Fact>
        Public Sub AsegurarSQL_DoblaComillasYQuitaSeparadoresSalvoEnClaves()
            Assert.Equal("o''brien  drop table x", MiscelaneaBD.f_str_AsegurarSQL("o'brien; -- drop table x", False))
            Assert.Equal("a''b;--", MiscelaneaBD.f_str_AsegurarSQL("a'b;--", True))
        End Sub

        <Fact>
        Public Sub Sanitizar_QuitaScriptsYEventos()
            Dim l_str As String = HtmlSanitizerHelper.SanitizeInput("<p onclick=""x()"">hola<script>alert(1)</script><a href=""javascript:alert(2)"">l</a></p>")
            Assert.Equal("<p>hola<a href=""#"">l</a></p>", l_str)
            Assert.Equal("hola" & vbCrLf & "mundo", HtmlSanitizerHelper.ExtractPlainText("hola<br/>mundo", True))
        End Sub

        <Fact>
        Public Sub TextoRecurso_SinRecursoDevuelveLaLlave()
            Assert.Equal("llaveQueNoExiste", samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "llaveQueNoExiste"))
        End Sub

    End Class

End Namespace
