Imports Xunit
Imports samcore

Namespace samcore_pruebas

    ''' <summary>Liquidación de alquileres y producción por eventos (samcore.LiquidacionAlquiler, Despacho).</summary>
    Public Class PruebasLiquidacion

        Private Shared ReadOnly m_dat_despacho As New Date(2026, 3, 1)

        ''' <summary>Alquiler (doc_documento + doc_documento.alquiler) de un cliente; devuelve el id.</summary>
        Private Shared Function f_int_crearAlquiler(ByVal p_int_cliente As Integer) As Integer
            Dim l_int As Integer = f_int_insertar("insert into doc_documento (eid, active, prefijo, documento_numero, id_tercero_cliente) values ('01', 1, @prefijo, 1, @cliente)",
                                                  "@prefijo", f_str_unico("ALQ"), "@cliente", p_int_cliente)
            s_ejecutar("insert into `doc_documento.alquiler` (id, eid, active, mesVencido) values (@id, '01', 1, 1)", "@id", l_int)
            Return l_int
        End Function

        ''' <summary>Catálogo de tarifa con su periodo y su ítem (valor, descuento) en el alquiler; devuelve el id del ítem.</summary>
        Private Shared Function f_int_crearItemTarifa(ByVal p_int_alquiler As Integer, ByVal p_int_periodo As Integer, ByVal p_dbl_valor As Double, ByVal p_dbl_descuento As Double) As Integer
            Dim l_int_catalogo As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, @c)", "@c", f_str_unico("TAR"))
            s_ejecutar("insert into `cat_catalogo.otro` (id, eid, active, periodoAlquiler) values (@id, '01', 1, @periodo)", "@id", l_int_catalogo, "@periodo", p_int_periodo)
            Return f_int_insertar("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, itemDocumento, cantidadPlaneado, valorUnitarioPlaneado, porcdto) values ('01', 1, @doc, @cat, 'tarifa', 1, @valor, @dto)",
                                  "@doc", p_int_alquiler, "@cat", l_int_catalogo, "@valor", p_dbl_valor, "@dto", p_dbl_descuento)
        End Function

        ''' <summary>Línea de equipo despachada el 1/3/2026 con su tarifa del tipo dado; devuelve el id de la línea.</summary>
        Private Shared Function f_int_crearLineaEquipo(ByVal p_int_alquiler As Integer, ByVal p_int_item As Integer, ByVal p_int_tipoTarifa As Integer) As Integer
            Dim l_int_equipo As Integer = f_int_insertar("insert into equ_equipo (eid, active, equipo) values ('01', 1, @e)", "@e", f_str_unico("EQ"))
            Dim l_int_linea As Integer = f_int_insertar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, estadoalquiler, fechaDespacho_ff, id_sucursal) values ('01', 1, @a, @e, 2, @f, 7)",
                                                        "@a", p_int_alquiler, "@e", l_int_equipo, "@f", m_dat_despacho)
            s_ejecutar("insert into alq_tarifa (eid, active, id_detallealquiler, id_itemdocumento, id_tipotarifa) values ('01', 1, @l, @i, @t)", "@l", l_int_linea, "@i", p_int_item, "@t", p_int_tipoTarifa)
            Return l_int_linea
        End Function

        Private Shared Function f_int_crearSubtipo() As Integer
            Dim l_int_tipo As Integer = f_int_insertar("insert into doc_tipoDocumento (eid, active, tipoDocumento) values ('01', 1, @t)", "@t", f_str_unico("TIP"))
            s_ejecutar("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, orden) values ('01', 1, @t, 'NUE', 1)", "@t", l_int_tipo)
            Return f_int_insertar("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, prefijo, consecutivo) values ('01', 1, @t, @p, 0)", "@t", l_int_tipo, "@p", f_str_unico("PRE"))
        End Function

        ''' <summary>Fila de la tabla equipo de los datos del alquiler con el corte dado.</summary>
        Private Shared Function f_dtt_lineaAlCorte(ByVal p_dts As DataSet, ByVal p_int_linea As Integer, ByVal p_dat_corte As Date) As DataTable
            Dim l_dtt As DataTable = p_dts.Tables("equipo").Clone()
            l_dtt.ImportRow(p_dts.Tables("equipo").Select("id_detalle = " & p_int_linea)(0))
            l_dtt.Rows(0)("fechaAFacturar") = p_dat_corte
            Return l_dtt
        End Function

        <Fact>
        Public Sub Equipo_SeCobranLosDiasDelPeriodoMenosStandByConDescuentoYMulta()
            Dim l_int_alquiler As Integer = f_int_crearAlquiler(0)
            Dim l_int_linea As Integer = f_int_crearLineaEquipo(l_int_alquiler, f_int_crearItemTarifa(l_int_alquiler, 2, 100, 10), 3)
            Dim l_obj As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()
            Dim l_dts As DataSet = l_obj.f_ds_obtenerdatosAlquiler(l_int_alquiler)
            Assert.Equal(m_dat_despacho, CDate(l_dts.Tables("equipo").Rows(0)("fechaUltimaFactura_fh")))

            ' Del 1 al 10 de marzo: 10 días a 100 con 10 % de descuento.
            Dim l_dtt As DataTable = f_dtt_lineaAlCorte(l_dts, l_int_linea, m_dat_despacho.AddDays(9))
            Dim l_dtt_tramos As DataTable = Nothing
            Assert.Equal(900.0, l_obj.f_dbl_TotalEquipos(l_dtt, l_dtt_tramos, l_int_alquiler))
            Assert.Equal(10.0, CDbl(l_dtt.Rows(0)("diascalculo")))
            Assert.Equal(l_int_linea, CInt(l_dtt_tramos.Rows(0)("id_detallealquiler")))

            ' Dos días de stand-by no se cobran; la multa se suma.
            l_dtt.Rows(0)("standby") = 2
            l_dtt.Rows(0)("valormulta") = 50
            Assert.Equal(770.0, l_obj.f_dbl_TotalEquipos(l_dtt, l_dtt_tramos, l_int_alquiler))
        End Sub

        <Fact>
        Public Sub Equipo_DevueltoSeCobraHastaLaDevolucionYConTarifaMensualPorTreintaDias()
            Dim l_int_alquiler As Integer = f_int_crearAlquiler(0)
            Dim l_int_linea As Integer = f_int_crearLineaEquipo(l_int_alquiler, f_int_crearItemTarifa(l_int_alquiler, 3, 3000, 0), 3)
            s_ejecutar("update equ_detalleAlquiler set estadoalquiler = 4, fechaDevolucion_ff = @f where id = @id", "@f", m_dat_despacho.AddDays(14), "@id", l_int_linea)
            Dim l_obj As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()
            Dim l_dtt As DataTable = f_dtt_lineaAlCorte(l_obj.f_ds_obtenerdatosAlquiler(l_int_alquiler), l_int_linea, m_dat_despacho.AddDays(30))
            Dim l_dtt_tramos As DataTable = Nothing

            ' 15 días de un mes de 3000 (3000 / 30 por día); el corte queda en la devolución.
            Assert.Equal(1500.0, l_obj.f_dbl_TotalEquipos(l_dtt, l_dtt_tramos, l_int_alquiler))
            Assert.Equal(m_dat_despacho.AddDays(14), CDate(l_dtt.Rows(0)("fechaAFacturar")))
        End Sub

        <Fact>
        Public Sub Repuesto_LaCantidadCobradaSigueLosDespachosYDevolucionesLigados()
            Dim l_int_alquiler As Integer = f_int_crearAlquiler(0)
            Dim l_int_item As Integer = f_int_crearItemTarifa(l_int_alquiler, 2, 10, 0)
            Dim l_int_catalogo As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, @c)", "@c", f_str_unico("REP"))
            Dim l_int_linea As Integer = f_int_insertar("insert into equ_detalleAlquiler (eid, active, `id_documento.alquiler`, id_equipo, id_catalogo, estadoalquiler, fechaDespacho_ff, cantidadalquilada, cantidaddevuelta) " &
                                                        "values ('01', 1, @a, 0, @c, 2, @f, '5', '2')", "@a", l_int_alquiler, "@c", l_int_catalogo, "@f", m_dat_despacho)
            s_ejecutar("insert into alq_tarifa (eid, active, id_detallealquiler, id_itemdocumento, id_tipotarifa) values ('01', 1, @l, @i, 3)", "@l", l_int_linea, "@i", l_int_item)
            ' Salida de 5 el día 1 y entrada (devolución) de 2 el día 4.
            For Each l_tup In {Tuple.Create("doc_documento.salida", 0, 5.0), Tuple.Create("doc_documento.entrada", 3, 2.0)}
                Dim l_int_doc As Integer = f_int_insertar("insert into doc_documento (eid, active, fecha_fh) values ('01', 1, @f)", "@f", m_dat_despacho.AddDays(l_tup.Item2))
                s_ejecutar("insert into `" & l_tup.Item1 & "` (id, eid, active) values (@id, '01', 1)", "@id", l_int_doc)
                Dim l_int_mov As Integer = f_int_insertar("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, cantidadPlaneado) values ('01', 1, @d, @c, @q)", "@d", l_int_doc, "@c", l_int_catalogo, "@q", l_tup.Item3)
                s_ejecutar("insert into alq_detallealquiler_itemdocumento (eid, active, id_detallealquiler, id_itemdocumento) values ('01', 1, @l, @i)", "@l", l_int_linea, "@i", l_int_mov)
            Next
            Dim l_obj As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()
            Dim l_dts As DataSet = l_obj.f_ds_obtenerdatosAlquiler(l_int_alquiler)
            Assert.Equal(3.0, CDbl(l_dts.Tables("repuesto").Rows(0)("cantidad")))
            Dim l_dtt As DataTable = l_dts.Tables("repuesto").Clone()
            l_dtt.ImportRow(l_dts.Tables("repuesto").Rows(0))
            l_dtt.Rows(0)("fechaAFacturar") = m_dat_despacho.AddDays(9)
            Dim l_dtt_tramos As DataTable = Nothing

            ' Días 1 a 4 con 5 unidades (la devuelta se cobra el día de la devolución) y 5 a 10 con 3: (20 + 18) x 10.
            Assert.Equal(380.0, l_obj.f_dbl_totalRepuestos(l_dtt, l_dtt_tramos, l_int_alquiler))
            Assert.Equal(2, l_dtt_tramos.Rows.Count)
            Assert.Equal(5.0, CDbl(l_dtt_tramos.Rows(0)("cantidad")))
            Assert.Equal(m_dat_despacho.AddDays(4), CDate(l_dtt_tramos.Rows(1)("fechainicio")))
        End Sub

        <Fact>
        Public Sub Registro_CreaLaPreliquidacionYLaLineaSigueDesdeElDiaSiguienteAlCorte()
            Dim l_int_alquiler As Integer = f_int_crearAlquiler(0)
            Dim l_int_item As Integer = f_int_crearItemTarifa(l_int_alquiler, 2, 100, 0)
            Dim l_int_linea As Integer = f_int_crearLineaEquipo(l_int_alquiler, l_int_item, 3)
            Dim l_int_subtipo As Integer = f_int_crearSubtipo()
            Dim l_obj As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()

            ' Sin filas elegidas no se crea nada.
            Assert.NotEqual("", l_obj.f_str_registrarLiquidacion(New DataSet, l_int_alquiler, l_int_subtipo, "F-1", Today, 0, 1, 7, "01"))
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from doc_documento where id_subtipoDocumento = @s", "@s", l_int_subtipo)))

            Dim l_dtt_equipo As New DataTable("equipo")
            For Each l_str As String In {"id_detalle", "id_equipo", "id_itemfactura", "corteinicial", "cortefinal", "devolucion", "total", "dias", "horometro"}
                l_dtt_equipo.Columns.Add(l_str)
            Next
            l_dtt_equipo.Rows.Add(l_int_linea, 0, l_int_item, m_dat_despacho, m_dat_despacho.AddDays(9), New Date(1900, 1, 1), 1000, 10, "-1")
            Dim l_dts As New DataSet
            l_dts.Tables.Add(l_dtt_equipo)
            ' La página recibe la liquidación creada (enlaza a ella; con 0 avisa que no se creó).
            Dim l_int_documento As Integer = 0
            Assert.Equal("", l_obj.f_str_registrarLiquidacion(l_dts, l_int_alquiler, l_int_subtipo, "F-1", Today, l_int_documento, 1, 7, "01"))
            Assert.Equal(CInt(f_obj_escalar("select id from doc_documento where id_subtipoDocumento = @s and id_documento = @a", "@s", l_int_subtipo, "@a", l_int_alquiler)), l_int_documento)
            Assert.Equal(1000.0, CDbl(f_obj_escalar("select totalPlaneado from doc_documento where id = @id", "@id", l_int_documento)))
            Assert.Equal(7, CInt(f_obj_escalar("select id_sucursal from `doc_documento.cotizacion` where id = @id", "@id", l_int_documento)))
            Dim l_dts_despues As DataSet = l_obj.f_ds_obtenerdatosAlquiler(l_int_alquiler)
            Assert.Equal(m_dat_despacho.AddDays(10), CDate(l_dts_despues.Tables("equipo").Rows(0)("fechaUltimaFactura_fh")))
            Assert.Equal(1000.0, CDbl(l_dts_despues.Tables("cobro").Rows(0)("total")))

            ' Anular la liquidación del documento la quita del historial.
            Assert.Equal("", l_obj.f_str_cancelarLiquidacion(l_int_documento, 1, "01"))
            Assert.Equal(0, l_obj.f_ds_obtenerdatosAlquiler(l_int_alquiler).Tables("cobro").Rows.Count)
        End Sub

        <Fact>
        Public Sub Masiva_AgrupadaPorClienteDejaUnSoloDocumentoYCortaEnLaFecha()
            Dim l_int_cliente As Integer = f_int_insertar("insert into ter_tercero (eid, active, tercero) values ('01', 1, @t)", "@t", f_str_unico("cli"))
            Dim l_dtt_alquileres As New DataTable
            l_dtt_alquileres.Columns.Add("id", GetType(Integer))
            Dim l_lst_lineas As New List(Of Integer)
            For l_int_i As Integer = 1 To 2
                Dim l_int_alquiler As Integer = f_int_crearAlquiler(l_int_cliente)
                l_lst_lineas.Add(f_int_crearLineaEquipo(l_int_alquiler, f_int_crearItemTarifa(l_int_alquiler, 2, 10, 0), 3))
                l_dtt_alquileres.Rows.Add(l_int_alquiler)
            Next
            Dim l_int_subtipo As Integer = f_int_crearSubtipo()
            Dim l_obj As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()
            Dim l_str As String = l_obj.f_str_registrarLiquidacionMasiva(l_dtt_alquileres, l_int_subtipo, Today, "", m_dat_despacho.AddDays(4), CInt(enu_tipoAgrupacionPRE_prueba.cliente).ToString(), 1, "01")

            Assert.Contains(CStr(f_obj_escalar("select prefijo from doc_subtipoDocumento where id = @s", "@s", l_int_subtipo)) & "-1", l_str)
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_documento where id_subtipoDocumento = @s", "@s", l_int_subtipo)))
            ' Cinco días a 10 por alquiler.
            Assert.Equal(100.0, CDbl(f_obj_escalar("select totalPlaneado from doc_documento where id_subtipoDocumento = @s", "@s", l_int_subtipo)))
            For Each l_int_linea As Integer In l_lst_lineas
                Assert.Equal(m_dat_despacho.AddDays(4), CDate(f_obj_escalar("select fechaUltimaFactura_fh from equ_detalleAlquiler where id = @id", "@id", l_int_linea)))
            Next
            ' Ya liquidados hasta el corte: la vista de preliquidación los deja fuera de un corte anterior.
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from v_alquileresPreliquidar where idAlquiler = @a and UltimaFactura < @c", "@a", CInt(l_dtt_alquileres.Rows(0)("id")), "@c", m_dat_despacho.AddDays(4))))
        End Sub

        ''' <summary>Valores de enu_tipoAgrupacionPRE (capadatos) que usa la página de liquidación masiva.</summary>
        Private Enum enu_tipoAgrupacionPRE_prueba
            ninguno = 0
            cliente = 1
        End Enum

        <Fact>
        Public Sub Produccion_ElEventoRegistradoSeLiquidaUnaSolaVez()
            Dim l_int_alquiler As Integer = f_int_crearAlquiler(0)
            Dim l_int_item As Integer = f_int_crearItemTarifa(l_int_alquiler, 2, 0, 0)
            Dim l_int_linea As Integer = f_int_crearLineaEquipo(l_int_alquiler, l_int_item, 9)
            Dim l_int_catalogo As Integer = f_int_insertar("insert into cat_catalogo (eid, active, catalogo) values ('01', 1, @c)", "@c", f_str_unico("SERV"))
            Dim l_dtt_detalle As New DataTable
            For Each l_str As String In {"id_catalogo", "precio", "cantidad"}
                l_dtt_detalle.Columns.Add(l_str)
            Next
            l_dtt_detalle.Rows.Add(l_int_catalogo, "25", "4")
            Dim l_obj_despacho As IDespacho = FabricaDespacho.f_obj_despacho()

            ' Fin antes del inicio: no se registra.
            Assert.NotEqual("", l_obj_despacho.f_str_registrarProduccion(l_int_linea, "EV1", m_dat_despacho.AddDays(2), m_dat_despacho.AddDays(1), "0", "0", l_dtt_detalle, 1, "01"))
            Assert.Equal("", l_obj_despacho.f_str_registrarProduccion(l_int_linea, "EV1", m_dat_despacho.AddDays(2), m_dat_despacho.AddDays(2).AddHours(5), "10", "15", l_dtt_detalle, 1, "01"))

            Dim l_obj As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()
            Dim l_dtt_evento As DataTable = l_obj.f_ds_obtenerdatosAlquiler(l_int_alquiler).Tables("evento")
            Assert.Equal(1, l_dtt_evento.Rows.Count)
            Assert.Equal(100.0, CDbl(l_dtt_evento.Rows(0)("total")))

            Dim l_dtt_registro As New DataTable("evento")
            For Each l_str As String In {"id_detalle", "id_equipo", "id_itemfactura", "id_itemALQ", "fechaevento", "fechaeventofin", "precio", "cantidad", "descuento", "porciva"}
                l_dtt_registro.Columns.Add(l_str)
            Next
            Dim l_drw As DataRow = l_dtt_evento.Rows(0)
            l_dtt_registro.Rows.Add(l_drw("id_detalle"), l_drw("id_equipo"), l_drw("id_itemfactura"), l_drw("id_itemALQ"), l_drw("fechaevento"), l_drw("fechaeventofin"), 25, 4, 0, 0)
            Dim l_dts As New DataSet
            l_dts.Tables.Add(l_dtt_registro)
            Assert.Equal("", l_obj.f_str_registrarLiquidacion(l_dts, l_int_alquiler, f_int_crearSubtipo(), "", Today, 0, 1, 0, "01"))
            Assert.Equal(0, l_obj.f_ds_obtenerdatosAlquiler(l_int_alquiler).Tables("evento").Rows.Count)
        End Sub

        <Fact>
        Public Sub Anticipada_EquipoDespachadoSeLiquidaHastaElCorteYaFacturadoDelAlquiler()
            Dim l_int_alquiler As Integer = f_int_crearAlquiler(0)
            s_ejecutar("update `doc_documento.alquiler` set mesVencido = 0 where id = @id", "@id", l_int_alquiler)
            Dim l_int_item As Integer = f_int_crearItemTarifa(l_int_alquiler, 2, 10, 0)
            Dim l_int_lineaA As Integer = f_int_crearLineaEquipo(l_int_alquiler, l_int_item, 3)
            Dim l_obj As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()
            ' El mes del 1 al 30 de marzo ya está liquidado para la línea que había.
            Dim l_dtt_equipo As New DataTable("equipo")
            For Each l_str As String In {"id_detalle", "id_itemfactura", "corteinicial", "cortefinal", "total"}
                l_dtt_equipo.Columns.Add(l_str)
            Next
            l_dtt_equipo.Rows.Add(l_int_lineaA, l_int_item, m_dat_despacho, m_dat_despacho.AddDays(29), 300)
            Dim l_dts As New DataSet
            l_dts.Tables.Add(l_dtt_equipo)
            Assert.Equal("", l_obj.f_str_registrarLiquidacion(l_dts, l_int_alquiler, f_int_crearSubtipo(), "", Today, 0, 1, 0, "01"))
            Dim l_int_documento As Integer = CInt(f_obj_escalar("select max(i.id_documento) from alq_detalleLiquidacion l inner join doc_itemDocumento i on i.id = l.id_itemDocumento where l.id_detalleAlquiler = @l", "@l", l_int_lineaA))

            ' Las líneas antes del despacho; luego se despacha otro equipo el día 11.
            Dim l_dtt_antes As New DataTable
            l_dtt_antes.Columns.Add("id", GetType(Integer))
            l_dtt_antes.Columns.Add("fechaUltimaFactura_fh", GetType(Date))
            l_dtt_antes.Rows.Add(l_int_lineaA, m_dat_despacho.AddDays(29))
            Dim l_int_lineaB As Integer = f_int_crearLineaEquipo(l_int_alquiler, l_int_item, 3)
            Dim l_dtt_despachados As New DataTable
            For Each l_str As String In {"id_detalleAlquiler", "id_equipo", "fechaDespachoEqu"}
                l_dtt_despachados.Columns.Add(l_str)
            Next
            l_dtt_despachados.Rows.Add(l_int_lineaB, 0, m_dat_despacho.AddDays(10))
            l_obj.f_dtt_asignarEquiposDespachados(l_dtt_despachados)
            Dim l_dts_registro As New DataSet
            Assert.Equal("", l_obj.f_str_registrarLiquidacionAnticipada(l_int_alquiler, l_dtt_antes, l_dts_registro, m_dat_despacho.AddDays(10), 1, "01"))

            ' Del 11 al 30: 20 días a 10, en la misma liquidación.
            Assert.Equal(200.0, CDbl(l_dts_registro.Tables("equipo").Rows(0)("total")))
            Assert.Equal(500.0, CDbl(f_obj_escalar("select totalPlaneado from doc_documento where id = @id", "@id", l_int_documento)))
            Assert.Equal(m_dat_despacho.AddDays(29), CDate(f_obj_escalar("select fechaUltimaFactura_fh from equ_detalleAlquiler where id = @id", "@id", l_int_lineaB)))
        End Sub
    End Class

End Namespace
