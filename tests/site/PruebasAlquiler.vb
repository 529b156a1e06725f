Imports System.Data
Imports System.Text.RegularExpressions
Imports Xunit

Namespace sitio_pruebas.alquiler

    ''' <summary>Filas de un alquiler de prueba: cliente con sucursal, equipo despachado con horómetro y una tarifa del documento.</summary>
    Friend Class AlquilerPrueba
        Friend a_int_alquiler As Integer
        Friend a_int_cliente As Integer
        Friend a_int_sucursal As Integer
        Friend a_int_equipo As Integer
        Friend a_int_detalle As Integer
        Friend a_int_tarifa As Integer
        Friend a_int_itemTarifa As Integer
        Friend a_str_equipo As String
        Friend a_str_sucursal As String
        Friend a_str_tarifa As String

        ''' <summary>
        ''' Crea el alquiler (tipo de documento 9, estado que deja editar), su cliente y sucursal, un equipo de un modelo que maneja
        ''' horómetro, la línea de alquiler del equipo (despachado, sin devolver) y una tarifa de periodo p_int_periodo como ítem
        ''' del documento (sin la línea si p_bol_conLinea es falso). La sucursal del cliente es de alquiler solo con
        ''' p_bol_sucursalAlquiler (las búsquedas de sucursales de alquiler pasan de lista a ventana con más de 20).
        ''' </summary>
        Friend Shared Function f_obj_crear(Optional ByVal p_int_periodo As Integer = 1, Optional ByVal p_bol_conLinea As Boolean = True, Optional ByVal p_bol_sucursalAlquiler As Boolean = False) As AlquilerPrueba
            Dim l_obj As New AlquilerPrueba()
            s_retirarSobrantes()
            s_asegurar("doc_tipoDocumento", 9, "tipoDocumento", "Alquiler", "tipoDocumento_codigo", "ALQ")
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 9, "estadoTipoDocumento", f_str_unico("Abierto"), "editaDocumento", 1, "orden", 1)
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 9, "subtipoDocumento", f_str_unico("Alquiler"), "prefijo", "ALQ", "consecutivo", 1)
            ' flujo del subtipo del alquiler a un subtipo de orden de trabajo (las OT que crean afiliación y devolución)
            s_asegurar("doc_tipoDocumento", 2, "tipoDocumento", "Orden de trabajo", "tipoDocumento_codigo", "OT")
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 2, "estadoTipoDocumento", f_str_unico("Abierta"), "editaDocumento", 1, "orden", 1)
            Dim l_int_subtipoOT As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 2, "subtipoDocumento", f_str_unico("OTAlquiler"), "prefijo", "OT", "consecutivo", 1)
            f_int_insertar("doc_flujoDocumento", "flujoDocumento", "Alquiler a OT", "id_subtipoDocumento_origen", l_int_subtipo, "id_subtipoDocumento_destino", l_int_subtipoOT)
            l_obj.a_int_cliente = f_int_insertar("ter_tercero", "tercero", f_str_unico("ClienteAlq"), "esCliente", 1, "id_zona", 0)
            l_obj.a_str_sucursal = f_str_unico("SucursalAlq")
            l_obj.a_int_sucursal = f_int_insertar("ter_sucursal", "id_tercero", l_obj.a_int_cliente, "sucursal", l_obj.a_str_sucursal, "sucursal_codigo", l_obj.a_str_sucursal, "paraAlquiler", If(p_bol_sucursalAlquiler, 1, 0), "id_sucursal", 0, "id_zona", 0)
            l_obj.a_int_alquiler = f_int_insertar("doc_documento", "id_tipoDocumento", 9, "id_subtipoDocumento", l_int_subtipo, "id_estadoTipoDocumento", l_int_estado,
                                                  "id_tercero_cliente", l_obj.a_int_cliente, "prefijo", "ALQ", "documento_numero", 1, "fecha_fh", Now, "id_documento", 0)
            s_insertarConId("doc_documento.alquiler", l_obj.a_int_alquiler, "mesVencido", 0, "fechaFin_ff", Now.AddYears(1), "documento.alquiler", f_str_unico("Alquiler"))
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloAlq"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo", "manejaHorometro", 1)
            l_obj.a_str_equipo = f_str_unico("EquipoAlq")
            l_obj.a_int_equipo = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", l_obj.a_str_equipo, "equipo_serial", f_str_unico("SER"),
                                                "id_tercero", l_obj.a_int_cliente, "id_sucursal", l_obj.a_int_sucursal, "horometroActual", 100, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            If p_bol_conLinea Then l_obj.a_int_detalle = f_int_insertar("equ_detalleAlquiler", "id_equipo", l_obj.a_int_equipo, "id_documento.alquiler", l_obj.a_int_alquiler, "id_sucursal", l_obj.a_int_sucursal,
                                                 "id_catalogo", 0, "esSerializado", 1, "estadoalquiler", 2, "detalleAlquiler_codigo", "Alquilado", "id_tercero", 0, "fechaDespacho_ff", Now.Date.AddDays(-30), "fechaDevolucion_ff", New Date(1900, 1, 1),
                                                 "fechaInicioFactura_fh", Now.Date.AddDays(-30), "fechaUltimaFactura_fh", New Date(1900, 1, 1))
            l_obj.a_str_tarifa = f_str_unico("TarifaAlq")
            l_obj.a_int_tarifa = f_int_insertar("cat_catalogo", "catalogo", l_obj.a_str_tarifa, "precioVenta", 1000, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.otro", l_obj.a_int_tarifa, "periodoAlquiler", p_int_periodo, "catalogo.otro", l_obj.a_str_tarifa)
            l_obj.a_int_itemTarifa = f_int_insertar("doc_itemDocumento", "id_documento", l_obj.a_int_alquiler, "id_catalogo", l_obj.a_int_tarifa, "itemdocumento", "Tarifa", "valorunitarioplaneado", 1000)
            Return l_obj
        End Function

        ''' <summary>
        ''' Saca de las listas de búsqueda lo que dejaron corridas anteriores de estas pruebas (sucursales de alquiler y
        ''' tarifas de periodo con los nombres de prueba): con más de 20 filas la búsqueda avanzada deja de ser lista.
        ''' </summary>
        Friend Shared Sub s_retirarSobrantes()
            s_ejecutar("UPDATE ter_sucursal SET paraAlquiler = 0 WHERE uid = 'prueba' AND (sucursal LIKE 'SucursalAlq-%' OR sucursal LIKE 'Patio-%')")
            s_ejecutar("UPDATE `cat_catalogo.otro` SET periodoAlquiler = 0 WHERE uid = 'prueba' AND id IN (SELECT id FROM cat_catalogo WHERE catalogo LIKE 'TarifaAlq-%')")
            s_normalizarPadres()
        End Sub

        ''' <summary>Fila de id fijo (los valores de una enumeración del programa), creada solo si falta.</summary>
        Friend Shared Sub s_asegurar(ByVal p_str_tabla As String, ByVal p_int_id As Integer, ByVal ParamArray p_objV_campos() As Object)
            If CInt(f_obj_escalar("SELECT COUNT(*) FROM `" & p_str_tabla & "` WHERE id = @p0", p_int_id)) = 0 Then s_insertarConId(p_str_tabla, p_int_id, p_objV_campos)
        End Sub
    End Class

    ''' <summary>Alquileres (G) por HTTP contra el sitio de pruebas, con un alquiler creado por cada prueba.</summary>
    Public Class PruebasAlquiler

        ''' <summary>
        ''' En las tarifas del alquiler se elige para la línea del equipo el tipo Hora y la tarifa del documento con 5 horas
        ''' incluidas, y al aceptar queda la fila de alq_tarifa ligada a la línea y al ítem del documento.
        ''' </summary>
        <Fact>
        Public Sub Tarifas_AsignarTarifaALaLinea_GuardaAlqTarifa()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()

            f_bol_asignarTarifa(l_obj_alq, "1", "5")

            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM alq_tarifa WHERE active = 1 AND id_detallealquiler = @p0 AND id_itemdocumento = @p1 AND id_tipotarifa = 1",
                                               l_obj_alq.a_int_detalle, l_obj_alq.a_int_itemTarifa)))
            Assert.Equal("5", CStr(f_obj_escalar("SELECT horasincluidas FROM alq_tarifa WHERE active = 1 AND id_detallealquiler = @p0", l_obj_alq.a_int_detalle)))
        End Sub

        ''' <summary>
        ''' Regla: las horas incluidas solo se guardan para tarifa por hora de periodo 1 sobre equipo con horómetro; con una
        ''' tarifa de otro periodo quedan en 0 aunque se escriban.
        ''' </summary>
        <Fact>
        Public Sub Tarifas_HorasIncluidasSoloConTarifaHoraDePeriodoUno()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(30)

            f_bol_asignarTarifa(l_obj_alq, "1", "5")

            Assert.Equal("0", CStr(f_obj_escalar("SELECT horasincluidas FROM alq_tarifa WHERE active = 1 AND id_detallealquiler = @p0 AND id_itemdocumento = @p1",
                                                  l_obj_alq.a_int_detalle, l_obj_alq.a_int_itemTarifa)))
        End Sub

        ''' <summary>Error: una tarifa elegida sin tipo de tarifa no se agrega: la página lo avisa y nada se guarda.</summary>
        <Fact>
        Public Sub Tarifas_SinTipoDeTarifa_AvisaYNoGuarda()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()

            Dim l_bol_aviso As Boolean = f_bol_asignarTarifa(l_obj_alq, "", "5")

            Assert.True(l_bol_aviso)
            Assert.Equal(0, CInt(f_obj_escalar("SELECT COUNT(*) FROM alq_tarifa WHERE id_detallealquiler = @p0", l_obj_alq.a_int_detalle)))
        End Sub

        ''' <summary>
        ''' A todas las líneas: la ventana de bti_agregartodos aceptada sin tarifa avisa y no agrega nada; con una tarifa
        ''' general que aún no es ítem del alquiler y el tipo Produccion la agrega a las dos líneas y, al aceptar la página,
        ''' queda como un ítem nuevo del alquiler, con una alq_tarifa de cada línea ligada a él.
        ''' </summary>
        <Fact>
        Public Sub Tarifas_AgregarATodas_UnaTarifaEnCadaLinea()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            Dim l_str_general As String = f_str_unico("TarifaAlq")
            Dim l_int_general As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_general, "precioVenta", 800, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.otro", l_int_general, "periodoAlquiler", 2, "catalogo.otro", l_str_general)
            Dim l_int_andamio As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("AndamioAlq"), "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0)
            Dim l_int_detalle2 As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", 0, "id_documento.alquiler", l_obj_alq.a_int_alquiler, "id_sucursal", l_obj_alq.a_int_sucursal,
                                                           "id_catalogo", l_int_andamio, "esSerializado", 0, "estadoalquiler", 2, "detalleAlquiler_codigo", "Alquilado", "id_tercero", 0,
                                                           "fechaDespacho_ff", Now.Date.AddDays(-30), "fechaDevolucion_ff", New Date(1900, 1, 1))
            Dim l_str_ruta As String = "/forms/alq/alq_tarifas.aspx?id=" & l_obj_alq.a_int_alquiler
            Const POP As String = "pop_adicionartarifas.ascx$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "$bti_agregartodos")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "3"}, {l_str_boton & ".y", "3"}})
                l_str_boton = f_str_nombreControl(l_str_html, POP & "bti_aceptar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "3"}, {l_str_boton & ".y", "3"}})
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "seleccionTipoTarifas")))
                Assert.DoesNotMatch("grv_tarifas_ctl02_lbl_tarifa", l_str_html)

                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, POP & "bus_tipotarifa", "2", "Producción")
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, POP & "bus_tarifa", CStr(l_int_general), l_str_general)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "3"}, {l_str_boton & ".y", "3"}})
                Assert.Equal(2, Regex.Matches(l_str_html, "grv_tarifas_ctl02_lbl_tarifa"">" & l_str_general & "<").Count)
                l_str_boton = f_str_nombreControl(l_str_html, "cph_general$bti_aceptar")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "3"}, {l_str_boton & ".y", "3"}})
            End Using

            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM doc_itemDocumento WHERE id_documento = @p0 AND id_catalogo = @p1", l_obj_alq.a_int_alquiler, l_int_general)))
            Dim l_int_item As Integer = CInt(f_obj_escalar("SELECT id FROM doc_itemDocumento WHERE id_documento = @p0 AND id_catalogo = @p1", l_obj_alq.a_int_alquiler, l_int_general))
            For Each l_int_detalle As Integer In {l_obj_alq.a_int_detalle, l_int_detalle2}
                Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM alq_tarifa WHERE active = 1 AND id_detallealquiler = @p0 AND id_itemdocumento = @p1 AND id_tipotarifa = 2",
                                                   l_int_detalle, l_int_item)))
            Next
        End Sub

        ''' <summary>
        ''' Quitar: con dos tarifas nuevas en la línea que aún no son ítems del alquiler, quitar la segunda deja la primera.
        ''' </summary>
        <Fact>
        Public Sub Tarifas_QuitarLaSegundaTarifaNueva_DejaLaPrimera()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_strV_tarifas(1) As String
            Dim l_intV_tarifas(1) As Integer
            For l_int_i As Integer = 0 To 1
                l_strV_tarifas(l_int_i) = f_str_unico("TarifaAlq")
                l_intV_tarifas(l_int_i) = f_int_insertar("cat_catalogo", "catalogo", l_strV_tarifas(l_int_i), "precioVenta", 800, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
                s_insertarConId("cat_catalogo.otro", l_intV_tarifas(l_int_i), "periodoAlquiler", 2, "catalogo.otro", l_strV_tarifas(l_int_i))
            Next
            Dim l_str_ruta As String = "/forms/alq/alq_tarifas.aspx?id=" & l_obj_alq.a_int_alquiler
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "bus_tipotarifa", "2", "Producción")
                For l_int_i As Integer = 0 To 1
                    l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "bus_tarifas", CStr(l_intV_tarifas(l_int_i)), l_strV_tarifas(l_int_i))
                Next
                Assert.Contains("grv_tarifas_ctl03_lbl_tarifa"">" & l_strV_tarifas(1) & "<", l_str_html)

                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*grv_tarifas\$ctl03\$lnk_eliminar)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}})

                Assert.Contains("grv_tarifas_ctl02_lbl_tarifa"">" & l_strV_tarifas(0) & "<", l_str_html)
                Assert.DoesNotContain("_lbl_tarifa"">" & l_strV_tarifas(1) & "<", l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' Las tarifas del alquiler nombran cada línea de equipo por su equipo aunque la reserva guarde en ella el modelo, y
        ''' la línea sigue ofreciendo la tarifa ligada al modelo.
        ''' </summary>
        <Fact>
        Public Sub Tarifas_DosEquiposDeUnModelo_CadaLineaConSuEquipo()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_int_modelo As Integer = CInt(f_obj_escalar("SELECT `id_catalogo.equipo` FROM equ_equipo WHERE id = @p0", l_obj_alq.a_int_equipo))
            f_int_insertar("cat_tarifaCatalogo", "id_catalogo_elemento", l_int_modelo, "id_catalogo_tarifa", l_obj_alq.a_int_tarifa, "id_tipotarifa", 1)
            Dim l_str_otro As String = f_str_unico("EquipoAlq")
            Dim l_int_otro As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", l_str_otro, "equipo_serial", f_str_unico("SER"), "id_tercero", l_obj_alq.a_int_cliente,
                                                       "id_sucursal", l_obj_alq.a_int_sucursal, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            ' las dos líneas con el modelo, como las deja la reserva
            s_ejecutar("UPDATE equ_detalleAlquiler SET id_catalogo = @p0 WHERE id = @p1", l_int_modelo, l_obj_alq.a_int_detalle)
            f_int_insertar("equ_detalleAlquiler", "id_equipo", l_int_otro, "id_documento.alquiler", l_obj_alq.a_int_alquiler, "id_sucursal", l_obj_alq.a_int_sucursal, "id_catalogo", l_int_modelo, "esSerializado", 1, "estadoalquiler", 1)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/alq/alq_tarifas.aspx?id=" & l_obj_alq.a_int_alquiler)

                For Each l_str As String In {l_obj_alq.a_str_equipo, l_str_otro}
                    Assert.Contains("_lbl_detalle"">" & l_str & "<", l_str_html)
                Next
                Assert.Matches("(?s)grd_detalles\$ctl02\$bus_tarifas\$drpListado""((?!</select>).)*<option value=""" & l_obj_alq.a_int_tarifa & """", l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' Equipos disponibles de los ítems de una solicitud con una línea del modelo del equipo alquilado: de las tres
        ''' unidades del modelo lista las dos que no están en un alquiler, con su serial y su sucursal.
        ''' </summary>
        <Fact>
        Public Sub Disponibles_ListaLasUnidadesDelModeloQueNoEstanAlquiladas()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_int_modelo As Integer = CInt(f_obj_escalar("SELECT `id_catalogo.equipo` FROM equ_equipo WHERE id = @p0", l_obj_alq.a_int_equipo))
            Dim l_str_alquilado As String = CStr(f_obj_escalar("SELECT equipo_serial FROM equ_equipo WHERE id = @p0", l_obj_alq.a_int_equipo))
            Dim l_lst_libres As New List(Of String) From {f_str_unico("SER"), f_str_unico("SER")}
            For Each l_str_serial As String In l_lst_libres
                f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("EquipoLibre"), "equipo_serial", l_str_serial, "id_tercero", 0,
                               "id_sucursal", l_obj_alq.a_int_sucursal, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Next
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 1, "estadoTipoDocumento", f_str_unico("Abierta"), "editaDocumento", 1, "orden", 1)
            Dim l_int_doc As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 1, "id_subtipoDocumento", 0, "id_estadoTipoDocumento", l_int_estado, "prefijo", "SOL",
                                                      "documento_numero", 1, "fecha_fh", Now, "id_documento", 0, "id_moneda", 1, "trm", 1)
            s_insertarConId("doc_documento.solicitud", l_int_doc)
            Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                ' la línea se agrega en la página y se le pone el modelo
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$bti_agregarItem.x", "3"}, {"ctl00$cph_general$bti_agregarItem.y", "3"}})
                s_ejecutar("UPDATE doc_itemDocumento SET id_catalogo = @p0 WHERE id_documento = @p1", l_int_modelo, l_int_doc)
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "$bti_disponibles")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "3"}, {l_str_boton & ".y", "3"}})
                Dim l_str_lista As String = Regex.Match(l_str_html, "grv_disponibles"".*?</table>", RegexOptions.Singleline).Value
                For Each l_str_serial As String In l_lst_libres
                    Assert.Contains("<td>" & l_str_serial & "</td><td>", l_str_lista)
                Next
                Assert.Contains("<td>" & l_obj_alq.a_str_sucursal & "</td>", l_str_lista)
                Assert.DoesNotContain(l_str_alquilado, l_str_lista)
            End Using
        End Sub

        ''' <summary>
        ''' Atributos de un subtipo de documento: la página de tipos de documento muestra el tipo elegido en su panel; en su
        ''' pestaña Subtipos, el botón de atributos sigue deshabilitado hasta elegir un subtipo; elegido, lista sus dos atributos
        ''' en su orden y no el del otro subtipo.
        ''' </summary>
        <Fact>
        Public Sub SubtiposDocumento_ListaLosAtributosDelSubtipoElegido()
            Dim l_str_tipo As String = f_str_unico("TipoAtr")
            Dim l_int_tipo As Integer = f_int_insertar("doc_tipoDocumento", "tipoDocumento", l_str_tipo, "tipoDocumento_codigo", f_str_unico("TAT"))
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", l_int_tipo, "subtipoDocumento", f_str_unico("ConAtributos"), "prefijo", "CA", "consecutivo", 1)
            Dim l_int_otro As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", l_int_tipo, "subtipoDocumento", f_str_unico("Otro"), "prefijo", "OT", "consecutivo", 1)
            Dim l_strV_atributos() As String = {f_str_unico("Color"), f_str_unico("Peso"), f_str_unico("Voltaje")}
            For l_int_i As Integer = 0 To 2
                f_int_insertar("doc_subtipoDocumento_atributo", "id_atributo", f_int_insertar("cat_atributo", "atributo", l_strV_atributos(l_int_i)),
                               "id_subtipodocumento", If(l_int_i < 2, l_int_subtipo, l_int_otro), "orden", 2 - l_int_i)
            Next
            Dim l_str_ruta As String = "/forms/doc/doc_tipoDocumento.aspx?id=" & l_int_tipo
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Contains("<span class='lbl_textoInformacion'>" & l_str_tipo & "</span>", l_str_html)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_subTipoDocumento)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                Assert.Matches("bti_listaAtributos""[^>]*class=""aspNetDisabled""", l_str_html)
                Dim l_str_fila As String = Regex.Match(l_str_html, "&#39;(Select\$\d+)&#39;\)"">\s*<td class=""oculto""><span[^>]*>" & l_int_subtipo & "<").Groups(1).Value
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$inc_subTipoDocumento$gri_subTipo$grvLista"}, {"__EVENTARGUMENT", l_str_fila}})
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "$bti_listaAtributos")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "3"}, {l_str_boton & ".y", "3"}})
                Dim l_str_lista As String = Regex.Match(l_str_html, "grv_atributos"".*?</table>", RegexOptions.Singleline).Value
                Assert.Matches("(?s)<td>" & l_strV_atributos(1) & "</td><td>1</td>.*<td>" & l_strV_atributos(0) & "</td><td>2</td>", l_str_lista)
                Assert.DoesNotContain(l_strV_atributos(2), l_str_lista)
            End Using
        End Sub

        ''' <summary>
        ''' Las transiciones de estado de un subtipo (ventana Estados de la pestaña Subtipos) vuelven marcadas al
        ''' reabrirla, y Actualizar otra vez las conserva (origen id_estadotipodocumento, destino id_estadotipodocumento_destino).
        ''' </summary>
        <Fact>
        Public Sub SubtiposDocumento_TransicionesDeEstado_VuelvenMarcadasYSeConservan()
            Dim l_int_tipo As Integer = f_int_insertar("doc_tipoDocumento", "tipoDocumento", f_str_unico("TipoEst"), "tipoDocumento_codigo", f_str_unico("TES"))
            Dim l_intV As Integer() = {1, 2, 3}.Select(Function(i) f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", l_int_tipo, "estadoTipoDocumento", f_str_unico("Estado"), "orden", i)).ToArray()
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", l_int_tipo, "subtipoDocumento", f_str_unico("ConEstados"), "prefijo", "CE", "consecutivo", 1)
            Dim l_strV_marcas As String() = {l_intV(0) & "-" & l_intV(1), l_intV(1) & "-" & l_intV(2)}
            Dim l_str_ruta As String = "/forms/doc/doc_tipoDocumento.aspx?id=" & l_int_tipo
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_subTipoDocumento)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "ctl00$cph_general$inc_subTipoDocumento$gri_subTipo$grvLista"},
                    {"__EVENTARGUMENT", Regex.Match(l_str_html, "&#39;(Select\$\d+)&#39;\)"">\s*<td class=""oculto""><span[^>]*>" & l_int_subtipo & "<").Groups(1).Value}})
                Dim l_str_estados As String = f_str_nombreControl(l_str_html, "$bti_estados")
                For l_int_vez As Integer = 1 To 2
                    ' abre la ventana y pulsa Actualizar con las casillas marcadas: la primera vez las dos transiciones, la segunda las que trae marcadas
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_estados & ".x", "3"}, {l_str_estados & ".y", "3"}})
                    Dim l_lst_marcadas As List(Of String) = Regex.Matches(l_str_html, "<input(?=[^>]*checked)[^>]*name=""([^""]*\$(\d+-\d+))""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
                    If l_int_vez = 1 Then l_lst_marcadas = l_strV_marcas.Select(Function(m) f_str_nombreControl(l_str_html, "$" & m)).ToList()
                    Assert.Equal(l_strV_marcas, l_lst_marcadas.Select(Function(n) n.Substring(n.LastIndexOf("$"c) + 1)).ToArray())
                    Dim l_dic As Dictionary(Of String, String) = l_lst_marcadas.ToDictionary(Function(n) n, Function(n) "on")
                    Dim l_str_actualizar As String = f_str_nombreControl(l_str_html, "pop_configEstados.ascx$bti_actualizar")
                    l_dic(l_str_actualizar & ".x") = "3" : l_dic(l_str_actualizar & ".y") = "3"
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)
                Next
            End Using
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from doc_estadoTipoDocumento_subtipoDocumento where active = 1 and id_subtipodocumento = @p0 and (id_estadotipodocumento, id_estadotipodocumento_destino) in ((@p1, @p2), (@p2, @p3))",
                                               l_int_subtipo, l_intV(0), l_intV(1), l_intV(2))))
        End Sub

        ''' <summary>
        ''' En afiliar se elige la sucursal donde está el equipo (opción de afiliación COT), se marca el equipo y se
        ''' guarda: queda su línea en equ_detalleAlquiler del alquiler, despachada, con la traza de subida al alquiler.
        ''' </summary>
        <Fact>
        Public Sub Afiliar_EquipoDeLaSucursal_CreaLaLineaDelAlquiler()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(1, False, True)
            ' otra sucursal de alquiler del cliente, con otro equipo
            Dim l_str_otraSucursal As String = f_str_unico("SucursalAlq")
            Dim l_int_otraSucursal As Integer = f_int_insertar("ter_sucursal", "id_tercero", l_obj_alq.a_int_cliente, "sucursal", l_str_otraSucursal, "sucursal_codigo", l_str_otraSucursal, "paraAlquiler", 1, "id_sucursal", 0, "id_zona", 0)
            Dim l_str_otroEquipo As String = f_str_unico("EquipoAlq")
            f_int_insertar("equ_equipo", "id_catalogo.equipo", 0, "equipo", l_str_otroEquipo, "equipo_serial", f_str_unico("SER"), "id_tercero", l_obj_alq.a_int_cliente,
                           "id_sucursal", l_int_otraSucursal, "horometroActual", 0, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_str_ruta As String = "/forms/alq/afiliar.aspx?alq=" & l_obj_alq.a_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                ' el título de los equipos afiliados muestra u oculta su lista (js/Contrato/contrato.js)
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_html, "visualizar"))
                Dim l_str_opcion As String = f_str_nombreControl(l_str_html, "$drp_opcionafiliacion")
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "inc_equipos$bus_sucursal", CStr(l_obj_alq.a_int_sucursal), l_obj_alq.a_str_sucursal,
                                          f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_opcion, CStr(CInt(samm_logica.enu_opcionafiliacionALQ.COT))}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_obj_alq.a_str_equipo), l_obj.a_str_urlFinal)
                ' una segunda búsqueda (la otra sucursal) suma su equipo a los ya listados
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "inc_equipos$bus_sucursal", CStr(l_int_otraSucursal), l_str_otraSucursal, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_otroEquipo), l_obj.a_str_urlFinal)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_obj_alq.a_str_equipo), l_obj.a_str_urlFinal)

                Dim l_str_marca As String = f_str_nombreControl(l_str_html, "$ctl02$chb_seleccionar")
                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "$bti_guardar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {l_str_marca, "on"}, {l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
                Assert.Equal("/forms/alq/afiliar.aspx", l_obj.f_str_rutaFinal())
            End Using

            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_detalleAlquiler WHERE active = 1 AND id_equipo = @p0 AND `id_documento.alquiler` = @p1",
                                               l_obj_alq.a_int_equipo, l_obj_alq.a_int_alquiler)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_trazabilidad WHERE active = 1 AND id_equipo = @p0 AND `id_documento.alquiler` = @p1",
                                               l_obj_alq.a_int_equipo, l_obj_alq.a_int_alquiler)))
            ' la línea lleva multa 0 (el detalle del alquiler la redondea al listar el equipo)
            Assert.Equal(0.0, CDbl(f_obj_escalar("SELECT COALESCE(valorMulta, -1) FROM equ_detalleAlquiler WHERE active = 1 AND id_equipo = @p0 AND `id_documento.alquiler` = @p1",
                                                 l_obj_alq.a_int_equipo, l_obj_alq.a_int_alquiler)))
        End Sub

        ''' <summary>En afiliar, repuestos: elegidos el repuesto y la bodega, la grilla lista su existencia en esa bodega para marcarla.</summary>
        <Fact>
        Public Sub Afiliar_RepuestoYBodega_ListaLaExistenciaParaAfiliar()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(1, False, True)
            Dim l_int_subtipo As Integer = f_int_insertar("cat_subTipoCatalogo", "id_tipoCatalogo", 2, "subTipoCatalogo", f_str_unico("Repuestos"))
            Dim l_str_repuesto As String = f_str_unico("RepuestoAlq")
            Dim l_int_repuesto As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_repuesto, "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", l_int_subtipo)
            Dim l_str_bodega As String = f_str_unico("BodegaAlq")
            Dim l_int_bodega As Integer = f_int_insertar("gen_bodega", "bodega", l_str_bodega, "id_sucursal", l_obj_alq.a_int_sucursal)
            f_int_insertar("cat_catalogo_bodega", "id_catalogo", l_int_repuesto, "id_bodega", l_int_bodega, "existencia", 5)
            Dim l_str_ruta As String = "/forms/alq/afiliar.aspx?alq=" & l_obj_alq.a_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                ' pestaña de los no serializados
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_noser)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                ' cada búsqueda múltiple, como la deja su script al encontrar un solo registro: el id en su campo oculto y su postback
                For Each l_par In {({"bus_repuesto", CStr(l_int_repuesto)}), ({"bus_bodega", CStr(l_int_bodega)})}
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                        {f_str_nombreControl(l_str_html, "inc_repuestos$" & l_par(0) & "$hdd_valorSeleccionado_unresultado"), l_par(1)},
                        {"__EVENTTARGET", "ctl00$cph_general$inc_repuestos$" & l_par(0) & "$lnk_nuevoDrp"}, {"__EVENTARGUMENT", ""}})
                Next
                Assert.Equal("/forms/alq/afiliar.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches("grv_repuestonSinalquiler_ctl02_chb_seleccionar", l_str_html)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_repuesto), l_obj.a_str_urlFinal)
            End Using
        End Sub

        ''' <summary>
        ''' La búsqueda de la liquidación masiva (corte hoy, mes anticipado) lista el alquiler con equipo despachado y sin
        ''' facturar, con su enlace a la liquidación; uno sin líneas no sale.
        ''' </summary>
        <Fact>
        Public Sub LiquidacionMasiva_BuscarListaLosAlquileresPorLiquidar()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_obj_sinLinea As AlquilerPrueba = AlquilerPrueba.f_obj_crear(1, False)
            Const RUTA As String = "/forms/alq/liquidacionMasiva.aspx"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$bti_aceptar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "fec_cortebus$txt_fecha"), Now.ToString("dd/MM/yyyy")}, {f_str_nombreControl(l_str_html, "$drp_mesVencido"), "0"},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))

                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Assert.Contains("/forms/alq/liquidacionAlquiler.aspx?id=" & l_obj_alq.a_int_alquiler & """", l_str_html)
                Assert.DoesNotContain("/forms/alq/liquidacionAlquiler.aspx?id=" & l_obj_sinLinea.a_int_alquiler & """", l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' En la liquidación masiva, Liquidar en la pestaña de confirmación (habilitada desde el inicio) antes de buscar
        ''' deja la página en pie.
        ''' </summary>
        <Fact>
        Public Sub LiquidacionMasiva_LiquidarSinBuscar_NoFalla()
            Const RUTA As String = "/forms/alq/liquidacionMasiva.aspx"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_liquidar)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}}))
                Dim l_str_liquidar As String = f_str_nombreControl(l_str_html, "$btn_liquidar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_liquidar & ".x", "2"}, {l_str_liquidar & ".y", "2"}}))

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Contains(l_str_liquidar, l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' La configuración del alquiler lista la línea del equipo con lo ya liquidado de ella (total del ítem de su
        ''' liquidación), que suma por equipo.
        ''' </summary>
        <Fact>
        Public Sub Configuracion_MuestraLoLiquidadoDelEquipo()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            s_ejecutar("UPDATE doc_itemDocumento SET active = 0 WHERE id = @p0", l_obj_alq.a_int_itemTarifa)
            Dim l_int_liquidacion As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 4, "prefijo", "LIQ", "documento_numero", 1, "id_documento", l_obj_alq.a_int_alquiler, "fecha_fh", Now)
            Dim l_int_item As Integer = f_int_insertar("doc_itemDocumento", "id_documento", l_int_liquidacion, "id_catalogo", l_obj_alq.a_int_tarifa, "itemdocumento", "Liquidado", "totalPlaneado", 3700)
            f_int_insertar("alq_detalleLiquidacion", "id_detalleAlquiler", l_obj_alq.a_int_detalle, "id_itemDocumento", l_int_item, "fechaInicio_fh", Today.AddDays(-30), "fechaFin_fh", Today, "dias", 30, "cantidad", 1)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/alq/Configuracion.aspx?id=" & l_obj_alq.a_int_alquiler)

                Assert.Equal("/forms/alq/Configuracion.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches(">" & l_obj_alq.a_int_equipo & "<[^\n]*>3700<", l_str_html)
            End Using
        End Sub

        ''' <summary>La configuración carga el alquiler aunque su id sea el del usuario: su estado deja editar y ofrece reservar equipos.</summary>
        <Fact>
        Public Sub Configuracion_AlquilerConElIdDelUsuario_OfreceReservarEquipos()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_str_usuario As String = f_str_unico("Usr")
            s_ejecutar("CREATE TEMPORARY TABLE t_usr SELECT * FROM seg_usuario WHERE usuario = 'admin'; UPDATE t_usr SET id = @p0, usuario = @p1, usuario_codigo = @p1, nombre = @p1, email = CONCAT(@p1, '@prueba.local');" &
                       " INSERT INTO seg_usuario SELECT * FROM t_usr; DROP TEMPORARY TABLE t_usr", l_obj_alq.a_int_alquiler, l_str_usuario)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|" & l_obj_alq.a_int_alquiler & "|", l_obj.f_str_get("/forms/publica/ticket.aspx?u=" & l_str_usuario & "&p=admin"))
                Assert.Contains("btn_aceptarEquipos", l_obj.f_str_get("/forms/alq/Configuracion.aspx?id=" & l_obj_alq.a_int_alquiler))
            End Using
        End Sub

        ''' <summary>La configuración del alquiler lista los ítems adicionales del documento (la tarifa aún sin línea) con su enlace para editarlos.</summary>
        <Fact>
        Public Sub Configuracion_ListaLosAdicionalesDelAlquiler()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/alq/Configuracion.aspx?id=" & l_obj_alq.a_int_alquiler)

                Assert.Equal("/forms/alq/Configuracion.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches("grd_adicional_ctl\d+_lnk_tarifa""[^>]*>Tarifa<", l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' En la configuración, el enlace de tarifa de la línea del equipo abre sus tarifas; se busca la tarifa (ítem
        ''' "otro" de periodo diario; con otra tarifa la búsqueda lista los nombres junto a los ids y se elige por el nombre),
        ''' se escriben las horas incluidas y se guarda: queda en alq_tarifa, la grilla la muestra al abrirla de nuevo y su
        ''' botón eliminar la inactiva.
        ''' </summary>
        <Fact>
        Public Sub Configuracion_TarifaDeLaLinea_SeGuardaSeMuestraYSeElimina()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            Dim l_str_otra As String = f_str_unico("TarifaAlq")
            s_insertarConId("cat_catalogo.otro", f_int_insertar("cat_catalogo", "catalogo", l_str_otra, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0), "periodoAlquiler", 2, "catalogo.otro", l_str_otra)
            Dim l_str_ruta As String = "/forms/alq/Configuracion.aspx?id=" & l_obj_alq.a_int_alquiler
            Dim l_dic_tarifa As New Dictionary(Of String, String) From {{"__EVENTTARGET", "ctl00$cph_general$grv_resumenAlquiler$ctl02$lnk_tarifa"}, {"__EVENTARGUMENT", ""}}
            Const SQL As String = "SELECT COUNT(*) FROM alq_tarifa t INNER JOIN doc_itemDocumento i ON i.id = t.id_itemdocumento WHERE t.active = @p0 AND t.id_detallealquiler = @p1 AND i.id_catalogo = @p2 AND t.horasincluidas = '6'"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, l_dic_tarifa))
                ' la búsqueda de tarifas: con un solo resultado lo agrega a la grilla; si hay más, se filtra por el nombre
                Dim l_str_buscar As String = f_str_nombreControl(l_str_html, "bus_tarifa$bti_busqueda")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_buscar & ".x", "2"}, {l_str_buscar & ".y", "2"}}))
                Assert.Contains("<td>" & l_str_otra & "</td>", l_str_html.Substring(l_str_html.IndexOf("bus_tarifa_grd_busquedaMultiple""")))
                If Not ClienteSitio.f_bol_contieneTexto(l_str_html, "grv_tarifa$ctl02$") Then l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "bus_tarifa", CStr(l_obj_alq.a_int_tarifa), l_obj_alq.a_str_tarifa)
                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "$btn_guardartarifa")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grv_tarifa$ctl02$txt_horasincluidas"), "6"}, {l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
                Assert.Equal(1, CInt(f_obj_escalar(SQL, 1, l_obj_alq.a_int_detalle, l_obj_alq.a_int_tarifa)))

                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, l_dic_tarifa))
                Assert.Contains(">" & l_obj_alq.a_str_tarifa & "<", l_str_html.Substring(l_str_html.IndexOf("_grv_tarifa""")))
                Dim l_str_eliminar As String = f_str_nombreControl(l_str_html, "grv_tarifa$ctl02$imb_eliminar")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_eliminar & ".x", "2"}, {l_str_eliminar & ".y", "2"}}))
                Assert.Equal("/forms/alq/Configuracion.aspx", l_obj.f_str_rutaFinal())
            End Using

            Assert.Equal(1, CInt(f_obj_escalar(SQL, 0, l_obj_alq.a_int_detalle, l_obj_alq.a_int_tarifa)))
        End Sub

        ''' <summary>
        ''' En la configuración, los botones y enlaces de cada fila abren su ventana con los datos de la fila: del equipo,
        ''' movimientos, servicios (título con el equipo) y lo liquidado (3700); del repuesto, movimientos, tarifa y lo
        ''' liquidado (1200). La tarifa del equipo busca con el modelo: trae sola la tarifa ligada a él y se guarda con el
        ''' tipo del vínculo (Produccion).
        ''' </summary>
        <Fact>
        Public Sub Configuracion_BotonesDeLasFilas_AbrenSusVentanas()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            Dim l_int_modelo As Integer = CInt(f_obj_escalar("SELECT `id_catalogo.equipo` FROM equ_equipo WHERE id = @p0", l_obj_alq.a_int_equipo))
            f_int_insertar("cat_tarifaCatalogo", "id_catalogo_elemento", l_int_modelo, "id_catalogo_tarifa", l_obj_alq.a_int_tarifa, "id_tipotarifa", 2)
            Dim l_str_otra As String = f_str_unico("TarifaAlq")
            s_insertarConId("cat_catalogo.otro", f_int_insertar("cat_catalogo", "catalogo", l_str_otra, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0), "periodoAlquiler", 2, "catalogo.otro", l_str_otra)
            Dim l_int_repuesto As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("AndamioAlq"), "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0)
            Dim l_int_detalleRep As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", 0, "id_documento.alquiler", l_obj_alq.a_int_alquiler, "id_sucursal", l_obj_alq.a_int_sucursal, "id_catalogo", l_int_repuesto,
                                                             "esSerializado", 0, "estadoalquiler", 2, "detalleAlquiler_codigo", "Alquilado", "cantidadSolicitada", 4, "cantidadalquilada", "4")
            Dim l_int_liquidacion As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 4, "prefijo", "LIQ", "documento_numero", 1, "id_documento", l_obj_alq.a_int_alquiler, "fecha_fh", Now)
            For Each l_intV As Integer() In {New Integer() {l_obj_alq.a_int_detalle, 3700}, New Integer() {l_int_detalleRep, 1200}}
                f_int_insertar("alq_detalleLiquidacion", "id_detalleAlquiler", l_intV(0), "id_itemDocumento", f_int_insertar("doc_itemDocumento", "id_documento", l_int_liquidacion, "id_catalogo", l_obj_alq.a_int_tarifa, "itemdocumento", "Liquidado", "totalPlaneado", l_intV(1)),
                               "fechaInicio_fh", Today.AddDays(-30), "fechaFin_fh", Today, "dias", 30, "cantidad", 1)
            Next
            Dim l_str_ruta As String = "/forms/alq/Configuracion.aspx?id=" & l_obj_alq.a_int_alquiler
            Const EQUIPO As String = "ctl00$cph_general$grv_resumenAlquiler$ctl02$", REPUESTO As String = "ctl00$cph_general$grv_repuestos$ctl02$"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.StartsWith(">" & ClienteSitio.f_str_textoRecurso("res_etiquetas_alq", "movimientoequipo") & "<", f_str_ventana(l_obj, l_str_ruta, l_str_html, EQUIPO & "imb_movimientos"))
                Assert.StartsWith(">" & ClienteSitio.f_str_textoRecurso("res_etiquetas_alq", "servicios") & l_obj_alq.a_str_equipo & "<", f_str_ventana(l_obj, l_str_ruta, l_str_html, EQUIPO & "lnk_servicios"))
                Assert.Contains(">3700<", f_str_ventana(l_obj, l_str_ruta, l_str_html, EQUIPO & "lnk_liquidacion"))
                Assert.StartsWith(">" & ClienteSitio.f_str_textoRecurso("res_etiquetas_alq", "movimientorepuesto") & "<", f_str_ventana(l_obj, l_str_ruta, l_str_html, REPUESTO & "imb_movimientos"))
                Assert.Contains("$bus_tarifa$", f_str_ventana(l_obj, l_str_ruta, l_str_html, REPUESTO & "lnk_tarifa"))
                Assert.Contains(">1200<", f_str_ventana(l_obj, l_str_ruta, l_str_html, REPUESTO & "lnk_liquidacion"))

                ' con una sola tarifa hallada, la búsqueda la agrega a la grilla con el tipo del vínculo, y se guarda
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", EQUIPO & "lnk_tarifa"}, {"__EVENTARGUMENT", ""}}))
                Dim l_str_buscar As String = f_str_nombreControl(l_str_html, "bus_tarifa$bti_busqueda")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_buscar & ".x", "2"}, {l_str_buscar & ".y", "2"}}))
                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "$btn_guardartarifa")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
            End Using

            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM alq_tarifa t INNER JOIN doc_itemDocumento i ON i.id = t.id_itemdocumento WHERE t.active = 1 AND t.id_detallealquiler = @p0 AND i.id_catalogo = @p1 AND t.id_tipotarifa = 2",
                                               l_obj_alq.a_int_detalle, l_obj_alq.a_int_tarifa)))
        End Sub

        ''' <summary>
        ''' Ventana del Detalle del equipo cerrada con su X (en el navegador: hdd_estadoPop = 1 en el envío siguiente) y otro
        ''' envío de la página (Actualizar repuestos): el fondo gris vuelve oculto y sin la ventana; el Detalle la abre de nuevo.
        ''' </summary>
        <Fact>
        Public Sub Configuracion_VentanaCerradaYOtroEnvio_OcultaElFondo()
            Dim l_str_ruta As String = "/forms/alq/Configuracion.aspx?id=" & AlquilerPrueba.f_obj_crear().a_int_alquiler
            Const DETALLE As String = "ctl00$cph_general$grv_resumenAlquiler$ctl02$imb_movimientos", FONDO As String = "pop_sucursal_divModal"" class=""divModal"" style=""display:"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{DETALLE & ".x", "2"}, {DETALLE & ".y", "2"}}))
                Assert.Contains(FONDO & ";""", l_str_html)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                                          {"ctl00$cph_general$pop_sucursal$hdd_estadoPop", "1"}, {"ctl00$cph_general$bti_actualizarRepuesto.x", "2"}, {"ctl00$cph_general$bti_actualizarRepuesto.y", "2"}}))
                Assert.Contains(FONDO & "none""", l_str_html)
                Assert.DoesNotContain("pop_sucursal_tbl_popup", l_str_html)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{DETALLE & ".x", "2"}, {DETALLE & ".y", "2"}}))
                Assert.Contains(FONDO & ";""", l_str_html)
                Assert.Contains("pop_sucursal_tbl_popup", l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' En la configuración, elegida la bodega, la búsqueda de repuestos lista solo el que tiene existencia en ella (no
        ''' otro repuesto sin existencia), y el elegido queda reservado con su cantidad.
        ''' </summary>
        <Fact>
        Public Sub Configuracion_BodegaElegida_AcotaLosRepuestosYReservaElElegido()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_str_bodega As String = f_str_unico("BodegaConf")
            Dim l_int_bodega As Integer = f_int_insertar("gen_bodega", "bodega", l_str_bodega, "bodega_codigo", l_str_bodega, "salidasEnRojo", 1, "id_sucursal", 0)
            Dim l_str_repuesto As String = f_str_unico("AndamioConf")
            Dim l_int_repuesto As Integer = f_int_crearRepuesto(l_str_repuesto, l_int_bodega, 20)
            f_int_crearRepuesto(f_str_unico("PuntalConf"), 0, 0)

            Dim l_str_lista As String = f_str_reservarRepuesto(l_obj_alq.a_int_alquiler, l_int_bodega, l_str_bodega, "4")

            Assert.Equal(1, Regex.Matches(l_str_lista, "_lbl_id""").Count)
            Assert.Contains(">" & l_str_repuesto & "<", l_str_lista)
            Assert.Equal(4, CInt(f_obj_escalar("SELECT cantidadSolicitada FROM equ_detalleAlquiler WHERE active = 1 AND `id_documento.alquiler` = @p0 AND id_catalogo = @p1", l_obj_alq.a_int_alquiler, l_int_repuesto)))
        End Sub

        ''' <summary>
        ''' En devolver equipos se marca el equipo alquilado (alquiler con fecha fin ya cumplida), se elige la sucursal
        ''' de alquiler que lo recibe, se ejecuta la devolución y se acepta: la línea queda devuelta con la fecha de hoy y el
        ''' equipo pasa a la sucursal.
        ''' </summary>
        <Fact>
        Public Sub DevolverEquipos_EquipoAlquilado_QuedaDevuelto()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_int_patio As Integer = f_int_prepararDevolucion(l_obj_alq, Now.Date.AddDays(-1))

            Dim l_str_mensaje As String = f_str_devolver(l_obj_alq, l_int_patio)

            Assert.Equal("", l_str_mensaje)
            Assert.Equal(CInt(samm_logica.enu_estadosAlquiler.Devuelto), CInt(f_obj_escalar("SELECT estadoalquiler FROM equ_detalleAlquiler WHERE id = @p0", l_obj_alq.a_int_detalle)))
            Assert.Equal(Now.Date, CDate(f_obj_escalar("SELECT fechaDevolucion_ff FROM equ_detalleAlquiler WHERE id = @p0", l_obj_alq.a_int_detalle)).Date)
            Assert.Equal(l_int_patio, CInt(f_obj_escalar("SELECT id_sucursal FROM equ_equipo WHERE id = @p0", l_obj_alq.a_int_equipo)))
        End Sub

        ''' <summary>
        ''' Regla: la devolución no puede ser anterior a la fecha fin (compromiso) del alquiler: se avisa con el serial y
        ''' la línea sigue alquilada.
        ''' </summary>
        <Fact>
        Public Sub DevolverEquipos_AntesDelCompromiso_SeRechaza()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_int_patio As Integer = f_int_prepararDevolucion(l_obj_alq, Now.Date.AddDays(10))

            Dim l_str_mensaje As String = f_str_devolver(l_obj_alq, l_int_patio)

            Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "fechaMenorCompromisoAlquiler"), l_str_mensaje)
            Assert.Contains(CStr(f_obj_escalar("SELECT equipo_serial FROM equ_equipo WHERE id = @p0", l_obj_alq.a_int_equipo)), l_str_mensaje)
            Assert.Equal(2, CInt(f_obj_escalar("SELECT estadoalquiler FROM equ_detalleAlquiler WHERE id = @p0", l_obj_alq.a_int_detalle)))
        End Sub

        ''' <summary>
        ''' No serializados: en la pestaña de no serializados se marca el repuesto alquilado, se elige la bodega (de una
        ''' sucursal de alquiler de la empresa propia, asignada al usuario) y la cantidad, y al aceptar queda la entrada del
        ''' alquiler con esas unidades en la bodega y la línea con la fecha de devolución de hoy.
        ''' </summary>
        <Fact>
        Public Sub DevolverEquipos_RepuestoAlquilado_CreaLaEntrada()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            f_int_prepararDevolucion(l_obj_alq, Now.Date.AddDays(-1))
            Dim l_int_repuesto As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("AndamioAlq"), "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0)
            Dim l_int_detalle As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", 0, "id_documento.alquiler", l_obj_alq.a_int_alquiler, "id_sucursal", l_obj_alq.a_int_sucursal, "id_catalogo", l_int_repuesto,
                                                          "esSerializado", 0, "estadoalquiler", 2, "detalleAlquiler_codigo", "Alquilado", "detalleAlquiler", "Andamio", "cantidadSolicitada", 3, "cantidadalquilada", "3",
                                                          "fechaDespacho_ff", Now.Date.AddDays(-5), "fechaDevolucion_ff", New Date(1900, 1, 1))
            Dim l_int_propia As Integer = f_int_insertar("ter_tercero", "tercero", f_str_unico("Propia"), "esEmpresaPropia", 1, "id_zona", 0)
            Dim l_str_patio As String = f_str_unico("Patio")
            Dim l_int_patio As Integer = f_int_insertar("ter_sucursal", "id_tercero", l_int_propia, "sucursal", l_str_patio, "sucursal_codigo", l_str_patio, "paraAlquiler", 1, "id_sucursal", 0, "id_zona", 0)
            Dim l_str_bodega As String = f_str_unico("BodegaPatio")
            Dim l_int_bodega As Integer = f_int_insertar("gen_bodega", "bodega", l_str_bodega, "bodega_codigo", l_str_bodega, "salidasEnRojo", 1, "id_sucursal", l_int_patio)
            Dim l_int_bodegaUsuario As Integer = f_int_insertar("gen_bodega_usuario", "id_bodega", l_int_bodega, "id_usuario", 1)
            Dim l_str_ruta As String = "/forms/alq/devolverEquipos.aspx?alq=" & l_obj_alq.a_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$tb_devolver$lnk_noser"}, {"__EVENTARGUMENT", ""}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, "Andamio"), l_obj.a_str_urlFinal)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "grv_noSerializados$ctl02$bus_bodega", CStr(l_int_bodega), l_str_bodega, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$bti_aceptarNoSerializados")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grv_noSerializados$ctl02$chb_seleccionar"), "on"}, {f_str_nombreControl(l_str_html, "grv_noSerializados$ctl02$txt_cantidad"), "2"},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.Equal("/forms/alq/devolverEquipos.aspx", l_obj.f_str_rutaFinal())
            End Using

            Assert.Equal(2.0, CDbl(f_obj_escalar("SELECT i.cantidadPlaneado FROM doc_itemDocumento i INNER JOIN doc_documento d ON d.id = i.id_documento " &
                                                  "WHERE d.id_documento = @p0 AND i.id_catalogo = @p1 AND i.id_bodega = @p2", l_obj_alq.a_int_alquiler, l_int_repuesto, l_int_bodega)))
            Assert.Equal(Now.Date, CDate(f_obj_escalar("SELECT fechaDevolucion_ff FROM equ_detalleAlquiler WHERE id = @p0", l_int_detalle)).Date)
            ' la asignación sale de las otras pruebas: con bodegas asignadas al usuario las devoluciones solo ofrecen esas
            s_ejecutar("UPDATE gen_bodega_usuario SET active = 0 WHERE id = @p0", l_int_bodegaUsuario)
        End Sub

        ''' <summary>
        ''' Con una orden de trabajo abierta del alquiler para el equipo (sin traza aún), la devolución la usa y no crea otra.
        ''' </summary>
        <Fact>
        Public Sub DevolverEquipos_ConUnaOTAbiertaDelEquipo_NoCreaOtra()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            Dim l_int_patio As Integer = f_int_prepararDevolucion(l_obj_alq, Now.Date.AddDays(-1))
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 2, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            Dim l_int_ot As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 2, "id_estadoTipoDocumento", l_int_estado, "id_documento", l_obj_alq.a_int_alquiler, "prefijo", "OT", "documento_numero", 1, "fecha_fh", Now)
            s_insertarConId("doc_documento.ot", l_int_ot, "id_equipo", l_obj_alq.a_int_equipo)

            Assert.Equal("", f_str_devolver(l_obj_alq, l_int_patio))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM `doc_documento.ot` o INNER JOIN doc_documento d ON d.id = o.id WHERE d.id_documento = @p0 AND o.id_equipo = @p1",
                                               l_obj_alq.a_int_alquiler, l_obj_alq.a_int_equipo)))
        End Sub

        ''' <summary>Deja la línea alquilada (estado 2), la fecha fin del alquiler dada y crea la sucursal de alquiler que recibe.</summary>
        Private Shared Function f_int_prepararDevolucion(ByVal p_obj_alq As AlquilerPrueba, ByVal p_dat_fin As Date) As Integer
            s_ejecutar("UPDATE equ_detalleAlquiler SET estadoalquiler = 2 WHERE id = @p0", p_obj_alq.a_int_detalle)
            s_ejecutar("UPDATE `doc_documento.alquiler` SET fechaFin_ff = @p0 WHERE id = @p1", p_dat_fin, p_obj_alq.a_int_alquiler)
            Dim l_str_patio As String = f_str_unico("Patio")
            Return f_int_insertar("ter_sucursal", "id_tercero", 0, "sucursal", l_str_patio, "sucursal_codigo", l_str_patio, "paraAlquiler", 1, "id_sucursal", 0, "id_zona", 0)
        End Function

        ''' <summary>
        ''' En devolverEquipos.aspx elige la sucursal que recibe, marca la línea y la ejecución, y acepta. Devuelve el
        ''' mensaje de la página ("" si no hay).
        ''' </summary>
        Private Shared Function f_str_devolver(ByVal p_obj_alq As AlquilerPrueba, ByVal p_int_sucursal As Integer) As String
            Dim l_str_ruta As String = "/forms/alq/devolverEquipos.aspx?alq=" & p_obj_alq.a_int_alquiler
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, p_obj_alq.a_str_equipo), l_obj.a_str_urlFinal)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$ctl02$bus_sucursal", CStr(p_int_sucursal), CStr(f_obj_escalar("SELECT sucursal FROM ter_sucursal WHERE id = @p0", p_int_sucursal)), f_dic_campos(l_str_html, New Dictionary(Of String, String)))

                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$bti_aceptarEquipos")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "$ctl02$chb_seleccionar"), "on"}, {f_str_nombreControl(l_str_html, "$chb_ejecutarAlquiler"), "on"},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.Equal("/forms/alq/devolverEquipos.aspx", l_obj.f_str_rutaFinal())
                Dim l_obj_m As Match = Regex.Match(l_str_html, "id=""[^""]*_lbl_mensaje""[^>]*>([^<]*)<")
                Return If(l_obj_m.Success, Net.WebUtility.HtmlDecode(l_obj_m.Groups(1).Value), "")
            End Using
        End Function

        ''' <summary>
        ''' En producción se elige el equipo alquilado con tarifa por eventos, se escriben código, fechas, horómetros y la
        ''' cantidad del elemento, y al aceptar queda el evento con su elemento y la traza del alquiler, y el horómetro del
        ''' equipo sube a la lectura final.
        ''' </summary>
        <Fact>
        Public Sub Produccion_RegistrarLectura_CreaElEventoDelAlquiler()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            s_ejecutar("UPDATE equ_detalleAlquiler SET estadoalquiler = 2 WHERE id = @p0", l_obj_alq.a_int_detalle)
            f_int_insertar("alq_tarifa", "id_detallealquiler", l_obj_alq.a_int_detalle, "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", 9)
            Dim l_str_codigo As String = f_str_unico("PROD")
            Dim l_str_ruta As String = "/forms/alq/produccion.aspx?id=" & l_obj_alq.a_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "bus_equipo", CStr(l_obj_alq.a_int_equipo), l_obj_alq.a_str_equipo, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$bti_aceptar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "$txt_codigo"), l_str_codigo},
                    {f_str_nombreControl(l_str_html, "fec_evento$txt_fecha"), Now.ToString("dd/MM/yyyy")}, {f_str_nombreControl(l_str_html, "fec_evento$txt_hora"), "00:00"},
                    {f_str_nombreControl(l_str_html, "fec_evento_fin$txt_fecha"), Now.ToString("dd/MM/yyyy")}, {f_str_nombreControl(l_str_html, "fec_evento_fin$txt_hora"), "00:30"},
                    {f_str_nombreControl(l_str_html, "$txt_horometro"), "100"}, {f_str_nombreControl(l_str_html, "$txt_horometroFin"), "108"},
                    {f_str_nombreControl(l_str_html, "$ctl02$txt_cantidad"), "3"}, {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)
            End Using

            Dim l_int_evento As Integer = CInt(f_obj_escalar("SELECT id FROM dis_evento WHERE codigo = @p0 AND id_equipo = @p1", l_str_codigo, l_obj_alq.a_int_equipo))
            Assert.Equal(3.0, CDbl(f_obj_escalar("SELECT cantidad FROM dis_evento_catalogo WHERE id_evento = @p0 AND id_catalogo = @p1", l_int_evento, l_obj_alq.a_int_tarifa)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_trazabilidad WHERE id_evento = @p0 AND `id_documento.alquiler` = @p1", l_int_evento, l_obj_alq.a_int_alquiler)))
            Assert.Equal(108.0, CDbl(f_obj_escalar("SELECT horometroActual FROM equ_equipo WHERE id = @p0", l_obj_alq.a_int_equipo)))
        End Sub

        ''' <summary>
        ''' El cargue de elementos del alquiler (formNuevo con nc=equ_detalleAlquiler) descarga la plantilla Excel de
        ''' elementos serializados: sus columnas son las del equipo, sin las de cantidad y bodega de los no serializados.
        ''' (Leer el archivo subido usa el proveedor OleDb ACE, que no corre aquí.)
        ''' </summary>
        <Fact>
        Public Sub CargueElementos_DescargaLaPlantillaDeSerializados()
            Const RUTA As String = "/forms/general/formNuevo.aspx?t=com&nc=equ_detalleAlquiler"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_str_enlace As String = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnkDescargar)&#39;").Groups(1).Value
                Assert.NotEqual("", l_str_enlace)
                Dim l_dic As Dictionary(Of String, String) = f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_str_enlace}, {"__EVENTARGUMENT", ""}, {f_str_nombreControl(l_str_html, "$rbl_serializados"), "1"}})
                For Each l_obj_m As Match In Regex.Matches(l_str_html, "<input[^>]*type=""hidden""[^>]*>")
                    Dim l_str_nombreOculto As String = Regex.Match(l_obj_m.Value, "name=""([^""]*)""").Groups(1).Value
                    If l_str_nombreOculto <> "" AndAlso Not l_dic.ContainsKey(l_str_nombreOculto) Then
                        l_dic(l_str_nombreOculto) = Net.WebUtility.HtmlDecode(Regex.Match(l_obj_m.Value, "value=""([^""]*)""").Groups(1).Value)
                    End If
                Next
                Dim l_obj_manejador As New Net.Http.HttpClientHandler() With {.CookieContainer = l_obj.a_obj_cookies, .AllowAutoRedirect = False}
                Using l_obj_http As New Net.Http.HttpClient(l_obj_manejador)
                    Dim l_obj_resp As Net.Http.HttpResponseMessage = l_obj_http.PostAsync(ClienteSitio.SITIO & RUTA, New Net.Http.FormUrlEncodedContent(l_dic)).Result
                    Assert.Equal(Net.HttpStatusCode.OK, l_obj_resp.StatusCode)
                    Dim l_str_hoja As String = f_str_textoLibro(l_obj_resp.Content.ReadAsByteArrayAsync().Result)
                    Assert.Contains(">equipo<", l_str_hoja)
                    Assert.Contains(">fechadespacho_ff<", l_str_hoja)
                    Assert.DoesNotContain(">cantidadalquilada<", l_str_hoja)
                End Using
            End Using
        End Sub

        ''' <summary>Texto de las partes xml de un libro xlsx (falla si la respuesta no es un xlsx).</summary>
        Private Shared Function f_str_textoLibro(ByVal p_byt() As Byte) As String
            Dim l_sbd_texto As New System.Text.StringBuilder()
            Using l_obj_zip As New IO.Compression.ZipArchive(New IO.MemoryStream(p_byt), IO.Compression.ZipArchiveMode.Read)
                For Each l_obj_entrada As IO.Compression.ZipArchiveEntry In l_obj_zip.Entries
                    If l_obj_entrada.FullName.StartsWith("xl/") Then
                        Using l_obj_lector As New IO.StreamReader(l_obj_entrada.Open())
                            l_sbd_texto.Append(l_obj_lector.ReadToEnd())
                        End Using
                    End If
                Next
            End Using
            Return l_sbd_texto.ToString()
        End Function

        ''' <summary>
        ''' Ventana del pago de alquiler (formNuevo con nc=equ_pagoAlquiler): un pago aún sin facturar (fecha de factura
        ''' 1900-01-01) deja cambiar el valor por cobrar y uno facturado no; un pago nuevo deja elegir el alquiler.
        ''' </summary>
        <Fact>
        Public Sub PagoAlquiler_SinFacturar_DejaCambiarElValorPorCobrar()
            Const RUTA As String = "/forms/general/formNuevo.aspx?nc=equ_pagoAlquiler"
            Dim l_intV_pagos(1) As Integer
            For l_int_i As Integer = 0 To 1
                l_intV_pagos(l_int_i) = f_int_insertar("equ_pagoAlquiler", "pagoAlquiler", f_str_unico("Pago"), "valorPorCobrar", 500, "valorFacturado", 0, "id_documento.alquiler", 0,
                                                       "fechaEsperadaPago_ff", Today, "fecha_factura_ff", If(l_int_i = 0, New Date(1900, 1, 1), Today))
                s_ejecutar("UPDATE equ_pagoAlquiler SET uid = '' WHERE id = @p0", l_intV_pagos(l_int_i))
            Next
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Matches("<input(?![^>]*disabled)[^>]*_txt_valorPorCobrar""", l_obj.f_str_get(RUTA & "&id=" & l_intV_pagos(0)))
                Assert.Matches("<input[^>]*disabled[^>]*_txt_valorPorCobrar""", l_obj.f_str_get(RUTA & "&id=" & l_intV_pagos(1)))
                Assert.Matches("<select(?![^>]*aspNetDisabled)[^>]*_bus_alquiler_drpListado""", l_obj.f_str_get(RUTA))
            End Using
        End Sub

        ''' <summary>
        ''' Regla del periodo a liquidar (la que carga liquidacionAlquiler.aspx): con una factura anterior, el periodo empieza
        ''' el día siguiente a ella (no en el inicio de facturación) y en mes vencido llega a hoy, ambos días incluidos, a la
        ''' tarifa diaria del ítem del documento (tarifa Producción).
        ''' </summary>
        <Fact>
        Public Sub Liquidacion_ConFacturaAnterior_ElPeriodoEmpiezaAlDiaSiguiente()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            s_ejecutar("UPDATE `doc_documento.alquiler` SET mesVencido = 1 WHERE id = @p0", l_obj_alq.a_int_alquiler)
            s_ejecutar("UPDATE equ_detalleAlquiler SET fechaDespacho_ff = @p0, fechaInicioFactura_fh = @p0 WHERE id = @p1", Today.AddDays(-9), l_obj_alq.a_int_detalle)
            f_int_insertar("alq_tarifa", "id_detallealquiler", l_obj_alq.a_int_detalle, "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", CInt(samm_logica.enu_tipoTarifa.Produccion))
            s_ejecutar("UPDATE equ_detalleAlquiler SET fechaUltimaFactura_fh = @p0 WHERE id = @p1", Today.AddDays(-5), l_obj_alq.a_int_detalle)
            Dim l_obj_liquidacion As samcore.ILiquidacionAlquiler = samcore.FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()

            Dim l_drw As DataRow = l_obj_liquidacion.f_ds_obtenerdatosAlquiler(l_obj_alq.a_int_alquiler).Tables("equipo").Select("id_detalle = " & l_obj_alq.a_int_detalle)(0)
            Assert.Equal(Today, CDate(l_drw("fechaAFacturar")).Date)
            Assert.Equal(Today.AddDays(-4), CDate(l_drw("fechaUltimaFactura_fh")).Date)
            Assert.Equal(5.0, CDbl(l_drw("diascalculo")))
            Assert.Equal(5000.0, CDbl(l_drw("total")))
        End Sub

        ''' <summary>
        ''' El detalle del alquiler (detalleAlquiler.aspx) lista el equipo despachado por facturar, con su multa y el enlace al
        ''' reporte de su hoja de vida (rep_reporte equ/HojaVidaEquipo), y los otros ítems del alquiler por facturar.
        ''' </summary>
        <Fact>
        Public Sub DetalleAlquiler_ListaElEquipoConElEnlaceASuHojaDeVida()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            f_int_insertar("alq_tarifa", "id_detallealquiler", l_obj_alq.a_int_detalle, "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", CInt(samm_logica.enu_tipoTarifa.Produccion))
            ' los valores de la línea como los escribe la aplicación (la línea de prueba los deja nulos)
            s_ejecutar("UPDATE equ_detalleAlquiler SET valorPeriodo = 1000, valorHoraStandBy = 0 WHERE id = @p0", l_obj_alq.a_int_detalle)
            ' otro ítem del alquiler, sin tarifa de una línea: va a la grilla de otros elementos por facturar
            Dim l_str_otro As String = f_str_unico("Instalacion")
            f_int_insertar("doc_itemDocumento", "id_documento", l_obj_alq.a_int_alquiler, "id_catalogo", l_obj_alq.a_int_tarifa, "itemdocumento", l_str_otro, "valorunitarioplaneado", 50, "cantidadplaneado", 2, "porcdto", 0)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/equ/detalleAlquiler.aspx?id=" & l_obj_alq.a_int_alquiler)

                Assert.Equal("/forms/equ/detalleAlquiler.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_obj_alq.a_str_equipo))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_otro))
                Assert.Contains("rep_indicador.aspx?r=" & CInt(f_obj_escalar("SELECT id FROM rep_reporte WHERE reporte_codigo = 'equ/HojaVidaEquipo'")) & "&", l_str_html.Replace("&amp;", "&"))
            End Using
        End Sub

        ''' <summary>
        ''' El detalle del alquiler abierto desde un pago (pa=alquiler-pago, sin zona elegida) lista el equipo del pago aún
        ''' sin facturar.
        ''' </summary>
        <Fact>
        Public Sub DetalleAlquiler_DesdeUnPago_ListaElEquipoDelPago()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            f_int_insertar("alq_tarifa", "id_detallealquiler", l_obj_alq.a_int_detalle, "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", CInt(samm_logica.enu_tipoTarifa.Produccion))
            s_ejecutar("UPDATE equ_detalleAlquiler SET valorPeriodo = 1000, valorHoraStandBy = 0 WHERE id = @p0", l_obj_alq.a_int_detalle)
            Dim l_int_pago As Integer = f_int_insertar("equ_pagoAlquiler", "pagoAlquiler", f_str_unico("Pago"), "valorPorCobrar", 500, "valorFacturado", 0, "id_documento.alquiler", l_obj_alq.a_int_alquiler,
                                                       "fechaEsperadaPago_ff", Today, "fecha_factura_ff", New Date(1900, 1, 1))
            f_int_insertar("equ_detallePagoAlquiler", "id_pagoAlquiler", l_int_pago, "id_equipo", l_obj_alq.a_int_equipo, "facturado", 0, "valor", 0, "valorMulta", 0)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/equ/detalleAlquiler.aspx?pa=" & l_obj_alq.a_int_alquiler & "-" & l_int_pago)

                Assert.Equal("/forms/equ/detalleAlquiler.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_obj_alq.a_str_equipo))
            End Using
        End Sub

        ''' <summary>
        ''' La liquidación del alquiler ofrece para continuar las preliquidaciones abiertas del alquiler, las de los subtipos
        ''' que dice ots/IdSubtipoDocumentoAlquiler (en la instalación: los de cotización).
        ''' </summary>
        <Fact>
        Public Sub Liquidacion_OfreceLaPreliquidacionAbiertaDelAlquiler()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear()
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 4, "tipoDocumento", "Cotización", "tipoDocumento_codigo", "COT")
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 4, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 4, "subtipoDocumento", f_str_unico("Preliquidacion"), "prefijo", "PRL", "consecutivo", 1)
            Dim l_int_preliquidacion As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 4, "id_subtipoDocumento", l_int_subtipo, "id_estadoTipoDocumento", l_int_estado,
                                                                 "id_tercero_cliente", l_obj_alq.a_int_cliente, "prefijo", "PRL", "documento_numero", 1, "fecha_fh", Now, "id_documento", l_obj_alq.a_int_alquiler)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/alq/liquidacionAlquiler.aspx?id=" & l_obj_alq.a_int_alquiler)

                Assert.Equal("/forms/alq/liquidacionAlquiler.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches("<option value=""" & l_int_preliquidacion & """>PRL-1 ", l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' La liquidación del alquiler muestra en el grupo de equipos la línea despachada con los días del periodo por
        ''' liquidar (mes vencido: del inicio de facturación a hoy) y su total a la tarifa diaria (ítem "otro" del documento,
        ''' que las dos líneas de repuestos también tienen). Los botones Detalle de los grupos abren el historial de
        ''' movimientos: el de repuestos lista cada línea con su periodo cobrado. Marcadas las dos líneas de repuestos, con
        ''' una liquidación nueva de su subtipo y la sucursal del cliente, Liquidar deja el periodo liquidado de cada una.
        ''' </summary>
        <Fact>
        Public Sub Liquidacion_MuestraLaLineaConSusDiasPorLiquidar()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            s_ejecutar("UPDATE `doc_documento.alquiler` SET mesVencido = 1 WHERE id = @p0", l_obj_alq.a_int_alquiler)
            s_ejecutar("UPDATE cat_catalogo SET id_tipoCatalogo = @p0 WHERE id = @p1", CInt(samm_logica.enu_tipoCatalogo.Otro), l_obj_alq.a_int_tarifa)
            s_ejecutar("UPDATE equ_detalleAlquiler SET fechaDespacho_ff = @p0, fechaInicioFactura_fh = @p0 WHERE id = @p1", Today.AddDays(-9), l_obj_alq.a_int_detalle)
            f_int_insertar("alq_tarifa", "id_detallealquiler", l_obj_alq.a_int_detalle, "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", CInt(samm_logica.enu_tipoTarifa.Produccion))
            s_ejecutar("UPDATE doc_itemDocumento SET valorunitarioplaneado = 1000.5 WHERE id = @p0", l_obj_alq.a_int_itemTarifa) ' precio con decimales (decimalesPrecios = 2)
            Dim l_strV_repuestos() As String = {f_str_unico("AndamioLiq"), f_str_unico("PuntalLiq")}
            Dim l_lst_lineas As New List(Of Integer)
            For l_int_i As Integer = 0 To 1
                l_lst_lineas.Add(f_int_insertar("equ_detalleAlquiler", "id_equipo", 0, "id_documento.alquiler", l_obj_alq.a_int_alquiler, "id_sucursal", l_obj_alq.a_int_sucursal, "esSerializado", 0, "estadoalquiler", 2, "cantidadSolicitada", 3, "cantidadalquilada", "3",
                               "id_catalogo", f_int_insertar("cat_catalogo", "catalogo", l_strV_repuestos(l_int_i), "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0), "fechaDespacho_ff", Today.AddDays(-9 + 5 * l_int_i),
                               "fechaInicioFactura_fh", Today.AddDays(-9 + 5 * l_int_i), "fechaUltimaFactura_fh", New Date(1900, 1, 1)))
                f_int_insertar("alq_tarifa", "id_detallealquiler", l_lst_lineas(l_int_i), "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", CInt(samm_logica.enu_tipoTarifa.Produccion))
            Next
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 4, "tipoDocumento", "Cotización", "tipoDocumento_codigo", "COT")
            Dim l_str_subtipo As String = f_str_unico("Liquidacion")
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 4, "subtipoDocumento", l_str_subtipo, "subtipoDocumento_codigo", l_str_subtipo, "prefijo", "LIQ", "consecutivo", 1)
            Dim l_str_ruta As String = "/forms/alq/liquidacionAlquiler.aspx?id=" & l_obj_alq.a_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)

                Assert.Equal("/forms/alq/liquidacionAlquiler.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_obj_alq.a_str_equipo))
                Assert.Matches("grd_equipo_ctl02_lbl_diascalculo"">10<", l_str_html)
                Dim l_str_historial As String = ">" & ClienteSitio.f_str_textoRecurso("res_etiquetas_alq", "historialMovimientos") & "<"
                Dim l_str_equipos As String = f_str_ventana(l_obj, l_str_ruta, l_str_html, f_str_nombreControl(l_str_html, "$btn_detalleSerializado"))
                Assert.StartsWith(l_str_historial, l_str_equipos)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_equipos, l_obj_alq.a_str_equipo))
                Dim l_str_repuestos As String = f_str_ventana(l_obj, l_str_ruta, l_str_html, f_str_nombreControl(l_str_html, "$btn_detalle"))
                Assert.StartsWith(l_str_historial, l_str_repuestos)
                For l_int_i As Integer = 0 To 1
                    Assert.Matches("(?s)_grd_detalle""[^>]*>((?!</table>).)*<td>" & l_lst_lineas(l_int_i) & "</td><td>0</td><td>" & l_strV_repuestos(l_int_i) & "</td>", l_str_repuestos)
                Next

                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", f_str_nombreControl(l_str_html, "$drp_preliquidaciones")}, {"__EVENTARGUMENT", ""}, {f_str_nombreControl(l_str_html, "$drp_preliquidaciones"), "-1"}}))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_subtipo", CStr(l_int_subtipo), l_str_subtipo, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_succliente", CStr(l_obj_alq.a_int_sucursal), l_obj_alq.a_str_sucursal, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_liquidar As String = f_str_nombreControl(l_str_html, "$btn_liquidar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grd_repuesto$ctl02$chb_seleccionar"), "on"}, {f_str_nombreControl(l_str_html, "grd_repuesto$ctl03$chb_seleccionar"), "on"},
                    {l_str_liquidar & ".x", "2"}, {l_str_liquidar & ".y", "2"}}))
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_etiquetas_alq", "liquidacioncreada"), l_str_html)
            End Using

            For l_int_i As Integer = 0 To 1
                Assert.Equal(Today.AddDays(-9 + 5 * l_int_i), CDate(f_obj_escalar("SELECT fechaInicio_fh FROM alq_detalleLiquidacion WHERE active = 1 AND id_detalleAlquiler = @p0", l_lst_lineas(l_int_i))))
            Next
            ' la primera línea, 3 unidades por 10 días, se liquida al precio con sus decimales
            Assert.Equal(30015.0, CDbl(f_obj_escalar("SELECT i.totalPlaneado FROM alq_detalleLiquidacion l INNER JOIN doc_itemDocumento i ON i.id = l.id_itemDocumento WHERE l.active = 1 AND l.id_detalleAlquiler = @p0", l_lst_lineas(0))))
        End Sub

        ''' <summary>
        ''' Las tarifas se liquidan con el tipo que escriben las pantallas: un equipo con tarifa Hora y otro con tarifa
        ''' Producción quedan ambos en el grupo de equipos con sus diez días por liquidar.
        ''' </summary>
        <Fact>
        Public Sub Liquidacion_EquiposConTarifaHoraYProduccion_SeLiquidanAmbos()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            s_ejecutar("UPDATE `doc_documento.alquiler` SET mesVencido = 1 WHERE id = @p0", l_obj_alq.a_int_alquiler)
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", 0, "equipo", f_str_unico("EquipoAlq"), "equipo_serial", f_str_unico("SER"), "id_tercero", l_obj_alq.a_int_cliente,
                                                         "id_sucursal", l_obj_alq.a_int_sucursal, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_int_detalle As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", l_int_equipo, "id_documento.alquiler", l_obj_alq.a_int_alquiler, "id_sucursal", l_obj_alq.a_int_sucursal, "id_catalogo", 0,
                                                          "esSerializado", 1, "estadoalquiler", 2, "id_tercero", 0, "fechaDevolucion_ff", New Date(1900, 1, 1), "fechaUltimaFactura_fh", New Date(1900, 1, 1))
            s_ejecutar("UPDATE equ_detalleAlquiler SET fechaDespacho_ff = @p0, fechaInicioFactura_fh = @p0 WHERE id IN (@p1, @p2)", Today.AddDays(-9), l_obj_alq.a_int_detalle, l_int_detalle)
            For Each l_intV As Integer() In {New Integer() {l_obj_alq.a_int_detalle, CInt(samm_logica.enu_tipoTarifa.Hora)}, New Integer() {l_int_detalle, CInt(samm_logica.enu_tipoTarifa.Produccion)}}
                f_int_insertar("alq_tarifa", "id_detallealquiler", l_intV(0), "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", l_intV(1))
            Next

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/alq/liquidacionAlquiler.aspx?id=" & l_obj_alq.a_int_alquiler)

                Assert.Equal(2, Regex.Matches(l_str_html, "grd_equipo_ctl0\d_lbl_diascalculo"">10<").Count)
            End Using
        End Sub

        ''' <summary>
        ''' En el despacho ágil se eligen cliente, sucursal de la obra, "-Nuevo-" alquiler con su subtipo (que fluye a un
        ''' subtipo de remisión de salida) y el equipo disponible en un patio de alquiler; al guardar quedan el alquiler nuevo
        ''' del cliente, la línea del equipo despachada, la remisión de salida y el equipo en la sucursal de la obra.
        ''' </summary>
        <Fact>
        Public Sub DespachoAgil_GuardarEquipo_CreaAlquilerYRemision()
            AlquilerPrueba.s_retirarSobrantes()
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 9, "tipoDocumento", "Alquiler", "tipoDocumento_codigo", "ALQ")
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 6, "tipoDocumento", "Remisión de salida", "tipoDocumento_codigo", "SAL")
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 9, "estadoTipoDocumento", f_str_unico("Abierto"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 6, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            Dim l_str_subtipo As String = f_str_unico("AlqAgil")
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 9, "subtipoDocumento", l_str_subtipo, "subtipoDocumento_codigo", l_str_subtipo, "prefijo", "AAG", "consecutivo", 1)
            Dim l_str_salida As String = f_str_unico("SalAgil")
            Dim l_int_salida As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 6, "subtipoDocumento", l_str_salida, "subtipoDocumento_codigo", l_str_salida, "prefijo", "SAG", "consecutivo", 1)
            f_int_insertar("doc_flujoDocumento", "flujoDocumento", "Alquiler a salida", "id_subtipoDocumento_origen", l_int_subtipo, "id_subtipoDocumento_destino", l_int_salida)
            Dim l_str_cliente As String = f_str_unico("ClienteAgil")
            Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", l_str_cliente, "esCliente", 1, "id_estadoTercero", CInt(samm_logica.enu_estadoTercero.activo), "id_zona", 0)
            f_int_insertar("ter_tercero", "tercero", l_str_cliente & "B", "esCliente", 1, "id_estadoTercero", CInt(samm_logica.enu_estadoTercero.activo), "id_zona", 0)
            Dim l_str_obra As String = f_str_unico("ObraAgil")
            Dim l_int_obra As Integer = f_int_insertar("ter_sucursal", "id_tercero", l_int_cliente, "sucursal", l_str_obra, "sucursal_codigo", l_str_obra, "paraAlquiler", 0, "id_sucursal", 0, "id_zona", 0)
            Dim l_str_patio As String = f_str_unico("Patio")
            Dim l_int_patio As Integer = f_int_insertar("ter_sucursal", "id_tercero", 0, "sucursal", l_str_patio, "sucursal_codigo", l_str_patio, "paraAlquiler", 1, "id_sucursal", 0, "id_zona", 0)
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloAgil"), "id_tipoCatalogo", CInt(samm_logica.enu_tipoCatalogo.EQUIPO), "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo agil", "manejaHorometro", 0)
            Dim l_str_equipo As String = f_str_unico("EquipoAgil")
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", l_str_equipo, "equipo_serial", f_str_unico("SAG"), "id_sucursal", l_int_patio,
                                                         "id_tercero", 0, "id_estadoEquipo", 1, "id_equipo", 0, "id_zona", 0, "horometroActual", 0)
            Const RUTA As String = "/forms/alq/despachoagil.aspx"

            ' con más clientes que los que caben en la lista (cfg_maxRegistrosAutocomplete), el cliente se busca en la ventana
            Dim l_obj_maximo As Object = f_obj_escalar("SELECT valor FROM gen_config WHERE config = 'cfg_maxRegistrosAutocomplete'")
            s_ejecutar("UPDATE gen_config SET valor = '1' WHERE config = 'cfg_maxRegistrosAutocomplete'")
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                s_ejecutar("UPDATE gen_config SET valor = @p0 WHERE config = 'cfg_maxRegistrosAutocomplete'", l_obj_maximo) ' la sesión ya lo leyó
                Dim l_str_buscarCliente As String = f_str_nombreControl(l_str_html, "bus_cliente$imb_buscar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "bus_cliente$grd_buscar$ctl02$txt_buscar"), l_str_cliente}, {l_str_buscarCliente & ".x", "2"}, {l_str_buscarCliente & ".y", "2"}}))
                ' lista los dos clientes hallados; el botón elegir de la fila envía el formulario una vez (sin el script que, con
                ' validadores en la página, lo enviaba también)
                Dim l_obj_elegir As Match = Regex.Match(l_str_html, "lblId"">" & l_int_cliente & "</span></td><td[^>]*>(<input[^>]*name=""([^""]*\$imb_seleccionar)""[^>]*>)")
                Assert.True(l_obj_elegir.Success, "la ventana no lista al cliente")
                Assert.DoesNotMatch("WebForm_DoPostback\(([^,]*,){6}true", l_obj_elegir.Groups(1).Value)
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_obj_elegir.Groups(2).Value & ".x", "2"}, {l_obj_elegir.Groups(2).Value & ".y", "2"}}))
                ' y el cuadro de la búsqueda muestra al cliente elegido (estaba dentro de la ventana, que se cierra al elegir)
                Assert.Equal(l_str_cliente, maestros.FormularioSitio.f_str_valorCampo(l_str_html, "bus_cliente$txt_busqueda"))
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_sucursal", CStr(l_int_obra), l_str_obra, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_subtipo", CStr(l_int_subtipo), l_str_subtipo, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                ' búsqueda múltiple de equipos: con un solo resultado lo elige; si hay más, se filtra por el nombre
                Dim l_str_buscar As String = f_str_nombreControl(l_str_html, "bus_equipo$imb_buscar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_buscar & ".x", "2"}, {l_str_buscar & ".y", "2"}}))
                If Not ClienteSitio.f_bol_contieneTexto(l_str_html, "grd_detalle$ctl02$imb_eliminar") Then
                    l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                        {f_str_nombreControl(l_str_html, "bus_equipo$grd_buscar$ctl02$txt_buscar"), l_str_equipo}, {l_str_buscar & ".x", "2"}, {l_str_buscar & ".y", "2"}}))
                End If
                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "$btn_guardar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)

                ' el enlace del resultado abre la remisión en la página de salidas
                Dim l_obj_enlace As Match = Regex.Match(l_str_html, "href='http://[^/']*(/forms/doc/doc_documento_salida\.aspx\?id=(\d+))'")
                Assert.True(l_obj_enlace.Success, "sin el enlace a la remisión")
                Dim l_str_paginaSalida As String = l_obj.f_str_get(l_obj_enlace.Groups(1).Value)
                Assert.Equal("/forms/doc/doc_documento_salida.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal(CStr(f_obj_escalar("SELECT documento_numero FROM doc_documento WHERE id = @p0", CInt(l_obj_enlace.Groups(2).Value))),
                             Regex.Match(Regex.Match(l_str_paginaSalida, "<input[^>]*name=""ctl00\$cph_general\$doc_documento_salida\$txt_documento_numero""[^>]*>").Value, "value=""([^""]*)""").Groups(1).Value)
                ' y sus ítems (botón Ítems de la remisión) listan el equipo despachado
                Dim l_str_items As String = l_obj.f_str_get("/forms/doc/itemDocumento.aspx?d=" & l_obj_enlace.Groups(2).Value)
                Assert.Equal("/forms/doc/itemDocumento.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_items, l_str_equipo))
            End Using

            Dim l_int_alquiler As Integer = CInt(f_obj_escalar("SELECT MAX(id) FROM doc_documento WHERE id_subtipoDocumento = @p0 AND id_tercero_cliente = @p1", l_int_subtipo, l_int_cliente))
            ' el alquiler nuevo lleva el número siguiente de su subtipo; la línea queda alquilada, como la listan las devoluciones
            Assert.Equal(1, CInt(f_obj_escalar("SELECT documento_numero FROM doc_documento WHERE id = @p0", l_int_alquiler)))
            Assert.Equal("2|Alquilado", CStr(f_obj_escalar("SELECT CONCAT(estadoalquiler, '|', detalleAlquiler_codigo) FROM equ_detalleAlquiler WHERE active = 1 AND id_equipo = @p0 AND `id_documento.alquiler` = @p1", l_int_equipo, l_int_alquiler)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM doc_documento WHERE id_subtipoDocumento = @p0 AND id_tercero_cliente = @p1", l_int_salida, l_int_cliente)))
            Assert.Equal(l_int_obra, CInt(f_obj_escalar("SELECT id_sucursal FROM equ_equipo WHERE id = @p0", l_int_equipo)))
        End Sub

        ''' <summary>
        ''' Despacho ágil: un repuesto cuyo id de catálogo es el de un equipo ya en la grilla entra con su fila (las filas de
        ''' equipo llevan en id_catalogo el id del equipo); el adicional (registro del catálogo Otro) elegido en Adicional se
        ''' rechaza en cantidad 0 con el aviso de los repuestos, y en 2 es línea del alquiler al precio de venta y de la salida.
        ''' </summary>
        <Fact>
        Public Sub DespachoAgil_RepuestoConElIdDeUnEquipoYAdicional_SonLineasDelAlquiler()
            AlquilerPrueba.s_retirarSobrantes()
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 9, "tipoDocumento", "Alquiler", "tipoDocumento_codigo", "ALQ")
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 6, "tipoDocumento", "Remisión de salida", "tipoDocumento_codigo", "SAL")
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 9, "estadoTipoDocumento", f_str_unico("Abierto"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 6, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            Dim l_str_subtipo As String = f_str_unico("AlqAgil")
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 9, "subtipoDocumento", l_str_subtipo, "subtipoDocumento_codigo", l_str_subtipo, "prefijo", "AAG", "consecutivo", 1)
            Dim l_int_salida As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 6, "subtipoDocumento", f_str_unico("SalAgil"), "prefijo", "SAG", "consecutivo", 1)
            f_int_insertar("doc_flujoDocumento", "flujoDocumento", "Alquiler a salida", "id_subtipoDocumento_origen", l_int_subtipo, "id_subtipoDocumento_destino", l_int_salida)
            Dim l_str_cliente As String = f_str_unico("ClienteAgil")
            Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", l_str_cliente, "esCliente", 1, "id_estadoTercero", CInt(samm_logica.enu_estadoTercero.activo), "id_zona", 0)
            Dim l_str_obra As String = f_str_unico("ObraAgil")
            Dim l_int_obra As Integer = f_int_insertar("ter_sucursal", "id_tercero", l_int_cliente, "sucursal", l_str_obra, "sucursal_codigo", l_str_obra, "paraAlquiler", 0, "id_sucursal", 0, "id_zona", 0)
            Dim l_int_patio As Integer = f_int_insertar("ter_sucursal", "id_tercero", 0, "sucursal", f_str_unico("Patio"), "paraAlquiler", 1, "id_sucursal", 0, "id_zona", 0)
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloAgil"), "id_tipoCatalogo", CInt(samm_logica.enu_tipoCatalogo.EQUIPO), "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo agil", "manejaHorometro", 0)
            ' el equipo y el repuesto con el mismo id, libre en las dos tablas
            Dim l_int_id As Integer = CInt(f_obj_escalar("SELECT GREATEST((SELECT COALESCE(MAX(id), 0) FROM equ_equipo), (SELECT COALESCE(MAX(id), 0) FROM cat_catalogo)) + 1"))
            Dim l_str_equipo As String = f_str_unico("EquipoAgil")
            s_insertarConId("equ_equipo", l_int_id, "id_catalogo.equipo", l_int_modelo, "equipo", l_str_equipo, "equipo_serial", f_str_unico("SAG"), "id_sucursal", l_int_patio,
                            "id_tercero", 0, "id_estadoEquipo", 1, "id_equipo", 0, "id_zona", 0, "horometroActual", 0)
            Dim l_str_repuesto As String = f_str_unico("RepuestoAgil")
            s_insertarConId("cat_catalogo", l_int_id, "catalogo", l_str_repuesto, "id_tipoCatalogo", 2, "id_familia", 0,
                            "id_subTipoCatalogo", f_int_insertar("cat_subTipoCatalogo", "id_tipoCatalogo", 2, "subTipoCatalogo", f_str_unico("Repuestos")))
            Dim l_str_adicional As String = f_str_unico("Montaje")
            Dim l_int_adicional As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_adicional, "precioVenta", 30000, "id_tipoCatalogo", CInt(samm_logica.enu_tipoCatalogo.Otro), "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.otro", l_int_adicional, "periodoAlquiler", 0, "catalogo.otro", l_str_adicional)
            Const RUTA As String = "/forms/alq/despachoagil.aspx"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_cliente", CStr(l_int_cliente), l_str_cliente, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_sucursal", CStr(l_int_obra), l_str_obra, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_subtipo", CStr(l_int_subtipo), l_str_subtipo, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                For Each l_strV As String() In {New String() {"bus_equipo", l_str_equipo}, New String() {"bus_catalogo", l_str_repuesto}, New String() {"bus_adicional", l_str_adicional}}
                    ' se escribe el nombre en la búsqueda múltiple y se pulsa buscar: con un solo resultado lo elige
                    Dim l_str_buscar As String = f_str_nombreControl(l_str_html, l_strV(0) & "$bti_busqueda")
                    l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                        {f_str_nombreControl(l_str_html, l_strV(0) & "$txt_busqueda"), l_strV(1)}, {l_str_buscar & ".x", "2"}, {l_str_buscar & ".y", "2"}}))
                Next
                Assert.Matches("(?s)_grd_detalle""((?!</table>).)*<td>" & l_str_repuesto & "</td>", l_str_html)
                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "$btn_guardar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_cantidadFila(l_str_html, l_str_repuesto), "2"}, {l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "elementosrepadicero")), "el adicional en 0 no se rechaza")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_cantidadFila(l_str_html, l_str_adicional), "2"}, {l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)
            End Using

            Assert.Equal(2, CInt(f_obj_escalar("SELECT cantidadSolicitada FROM equ_detalleAlquiler WHERE active = 1 AND id_catalogo = @p0 AND `id_documento.alquiler` = " &
                                               "(SELECT MAX(id) FROM doc_documento WHERE id_subtipoDocumento = @p1)", l_int_id, l_int_subtipo)))
            Assert.Equal("2|30000", CStr(f_obj_escalar("SELECT CONCAT(i.cantidadPlaneado, '|', i.valorUnitarioPlaneado) FROM doc_itemDocumento i INNER JOIN doc_documento d ON d.id = i.id_documento WHERE d.id_subtipoDocumento = @p0 AND i.id_catalogo = @p1", l_int_subtipo, l_int_adicional)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM doc_itemDocumento i INNER JOIN doc_documento d ON d.id = i.id_documento WHERE d.id_subtipoDocumento = @p0 AND i.id_catalogo = @p1", l_int_salida, l_int_adicional)))
        End Sub

        ' El cuadro de cantidad de la fila de la grilla del despacho que muestra el nombre.
        Private Function f_str_cantidadFila(ByVal p_str_html As String, ByVal p_str_nombre As String) As String
            Return Regex.Match(p_str_html, "(?s)<td>" & p_str_nombre & "</td>((?!</tr>).)*name=""([^""]*txt_cantidad)""").Groups(2).Value
        End Function

        ''' <summary>
        ''' En el despacho del alquiler se elige la sucursal de la obra (lista la línea del equipo por despachar), la bodega
        ''' y el subtipo de remisión de salida al que fluye el subtipo del alquiler; al marcar el equipo y despachar quedan la
        ''' remisión de salida del alquiler, la línea despachada con la fecha de hoy y, del repuesto reservado, las unidades escritas.
        ''' Antes, el botón Eliminar de la segunda fila de cada grilla la saca del despacho: esas líneas quedan como estaban.
        ''' </summary>
        <Fact>
        Public Sub DespacharEquipos_EquipoDeLaObra_CreaLaRemisionDeSalida()
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 9, "tipoDocumento", "Alquiler", "tipoDocumento_codigo", "ALQ")
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 6, "tipoDocumento", "Remisión de salida", "tipoDocumento_codigo", "SAL")
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 9, "estadoTipoDocumento", f_str_unico("Abierto"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 6, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1, "afectaInventario", 1)
            Dim l_str_subtipo As String = f_str_unico("AlqDesp")
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 9, "subtipoDocumento", l_str_subtipo, "subtipoDocumento_codigo", l_str_subtipo, "prefijo", "ADE", "consecutivo", 1)
            Dim l_str_salida As String = f_str_unico("SalDesp")
            Dim l_int_salida As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 6, "subtipoDocumento", l_str_salida, "subtipoDocumento_codigo", l_str_salida, "prefijo", "SDE", "consecutivo", 1)
            f_int_insertar("doc_flujoDocumento", "flujoDocumento", "Alquiler a salida", "id_subtipoDocumento_origen", l_int_subtipo, "id_subtipoDocumento_destino", l_int_salida)
            Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", f_str_unico("ClienteDesp"), "esCliente", 1, "id_estadoTercero", 1, "id_zona", 0)
            Dim l_str_obra As String = f_str_unico("ObraDesp")
            Dim l_int_obra As Integer = f_int_insertar("ter_sucursal", "id_tercero", l_int_cliente, "sucursal", l_str_obra, "sucursal_codigo", l_str_obra, "paraAlquiler", 0, "id_sucursal", 0, "id_zona", 0)
            Dim l_str_bodega As String = f_str_unico("BodegaDesp")
            Dim l_int_bodega As Integer = f_int_insertar("gen_bodega", "bodega", l_str_bodega, "bodega_codigo", l_str_bodega, "salidasEnRojo", 1, "id_sucursal", 0)
            Dim l_int_alquiler As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 9, "id_subtipoDocumento", l_int_subtipo, "id_estadoTipoDocumento", l_int_estado,
                                                           "id_tercero_cliente", l_int_cliente, "prefijo", "ADE", "documento_numero", 1, "fecha_fh", Now, "id_documento", 0)
            s_insertarConId("doc_documento.alquiler", l_int_alquiler, "mesVencido", 1, "fechaFin_ff", Now.AddYears(1), "documento.alquiler", l_str_subtipo)
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloDesp"), "id_tipoCatalogo", 1, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo despacho", "manejaHorometro", 0)
            Dim l_str_serial As String = f_str_unico("SDE")
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("EquipoDesp"), "equipo_serial", l_str_serial,
                                                         "id_sucursal", 0, "id_tercero", 0, "id_estadoEquipo", 1, "id_equipo", 0, "id_zona", 0, "horometroActual", 0)
            Dim l_int_detalle As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", l_int_equipo, "id_documento.alquiler", l_int_alquiler, "id_sucursal", l_int_obra, "id_catalogo", 0,
                                                          "esSerializado", 1, "estadoalquiler", 1, "id_tercero", l_int_cliente, "fechaDespacho_ff", New Date(1900, 1, 1), "fechaDevolucion_ff", New Date(1900, 1, 1))
            ' segunda línea reservada: 5 unidades de un repuesto (no serializado), de las que se despachan 3
            Dim l_int_repuesto As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("AndamioDesp"), "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0)
            Dim l_int_detalleRep As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", 0, "id_documento.alquiler", l_int_alquiler, "id_sucursal", l_int_obra, "id_catalogo", l_int_repuesto,
                                                             "esSerializado", 0, "estadoalquiler", 1, "id_tercero", l_int_cliente, "cantidadSolicitada", 5, "cantidadalquilada", "0")
            ' y las segundas filas (nombres que ordenan detrás), que se eliminan del despacho
            Dim l_str_serialOtro As String = f_str_unico("SDE")
            Dim l_int_otroEquipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("ZEquipoDesp"), "equipo_serial", l_str_serialOtro,
                                                             "id_sucursal", 0, "id_tercero", 0, "id_estadoEquipo", 1, "id_equipo", 0, "id_zona", 0, "horometroActual", 0)
            Dim l_int_detalleOtro As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", l_int_otroEquipo, "id_documento.alquiler", l_int_alquiler, "id_sucursal", l_int_obra, "id_catalogo", 0,
                                                              "esSerializado", 1, "estadoalquiler", 1, "id_tercero", l_int_cliente, "fechaDespacho_ff", New Date(1900, 1, 1), "fechaDevolucion_ff", New Date(1900, 1, 1))
            Dim l_str_otroRepuesto As String = f_str_unico("ZAndamioDesp")
            Dim l_int_otroRepuesto As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_otroRepuesto, "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0)
            Dim l_int_detalleOtroRep As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", 0, "id_documento.alquiler", l_int_alquiler, "id_sucursal", l_int_obra, "id_catalogo", l_int_otroRepuesto,
                                                                 "esSerializado", 0, "estadoalquiler", 1, "id_tercero", l_int_cliente, "cantidadSolicitada", 2, "cantidadalquilada", "0")
            Dim l_str_ruta As String = "/forms/alq/alq_despachoEquipos.aspx?id=" & l_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_sucursal", CStr(l_int_obra), l_str_obra, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_serial), l_obj.a_str_urlFinal)
                For Each l_str_eliminar As String In {f_str_nombreControl(l_str_html, "grv_equipos$ctl03$imb_eliminar"), f_str_nombreControl(l_str_html, "grv_repuestos$ctl03$imb_eliminar")}
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_eliminar & ".x", "2"}, {l_str_eliminar & ".y", "2"}}))
                Next
                Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_serialOtro) OrElse ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_otroRepuesto))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_serial))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_bodega", CStr(l_int_bodega), l_str_bodega, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_subtipo", CStr(l_int_salida), l_str_salida, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_despachar As String = f_str_nombreControl(l_str_html, "$btn_despachar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grv_equipos$ctl02$chb_seleccionar"), "on"}, {f_str_nombreControl(l_str_html, "$txt_observacionesDesp"), "Despacho de prueba"},
                    {f_str_nombreControl(l_str_html, "grv_repuestos$ctl02$txt_cantidadDespacho"), "3"},
                    {l_str_despachar & ".x", "2"}, {l_str_despachar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)
            End Using

            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM doc_documento WHERE id_subtipoDocumento = @p0 AND id_documento = @p1", l_int_salida, l_int_alquiler)))
            Assert.Equal(Today, CDate(f_obj_escalar("SELECT fechaDespacho_ff FROM equ_detalleAlquiler WHERE id = @p0", l_int_detalle)).Date)
            ' la línea reservada (1) queda despachada como la buscan las devoluciones
            Assert.Equal("2|Alquilado", CStr(f_obj_escalar("SELECT CONCAT(estadoalquiler, '|', detalleAlquiler_codigo) FROM equ_detalleAlquiler WHERE id = @p0", l_int_detalle)))
            ' y del repuesto salen las 3 unidades, en un ítem de la remisión
            Assert.Equal("3", CStr(f_obj_escalar("SELECT cantidadalquilada FROM equ_detalleAlquiler WHERE id = @p0", l_int_detalleRep)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM doc_itemDocumento i INNER JOIN doc_documento d ON d.id = i.id_documento WHERE d.id_subtipoDocumento = @p0 AND i.id_catalogo = @p1", l_int_salida, l_int_repuesto)))
            ' las filas eliminadas no salen: su equipo sigue reservado y del repuesto no se despacha nada
            Assert.Equal("1|0", CStr(f_obj_escalar("SELECT CONCAT((SELECT estadoalquiler FROM equ_detalleAlquiler WHERE id = @p0), '|', (SELECT cantidadalquilada FROM equ_detalleAlquiler WHERE id = @p1))", l_int_detalleOtro, l_int_detalleOtroRep)))
        End Sub

        ''' <summary>
        ''' Desde la configuración: el repuesto reservado allí (5 unidades, despacho esperado hace tres días) se lista con el
        ''' equipo reservado al elegir la sucursal del cliente, y la tarifa del alquiler no está entre los adicionales. Despachados,
        ''' la ventana de movimientos del equipo en la configuración lista la remisión y la liquidación (mes vencido) cobra el
        ''' repuesto desde el despacho de hoy: un día.
        ''' </summary>
        <Fact>
        Public Sub DespacharEquipos_ReservadosEnLaConfiguracion_SeDespachanYSeLiquidanDesdeHoy()
            Dim l_obj_alq As AlquilerPrueba = AlquilerPrueba.f_obj_crear(2)
            s_ejecutar("UPDATE equ_detalleAlquiler SET estadoalquiler = 1 WHERE id = @p0", l_obj_alq.a_int_detalle)
            s_ejecutar("UPDATE `doc_documento.alquiler` SET mesVencido = 1 WHERE id = @p0", l_obj_alq.a_int_alquiler)
            f_int_insertar("alq_tarifa", "id_detallealquiler", l_obj_alq.a_int_detalle, "id_itemdocumento", l_obj_alq.a_int_itemTarifa, "id_tipotarifa", CInt(samm_logica.enu_tipoTarifa.Produccion))
            s_ejecutar("UPDATE doc_itemDocumento SET porcdto = 0 WHERE id = @p0", l_obj_alq.a_int_itemTarifa)
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 6, "tipoDocumento", "Remisión de salida", "tipoDocumento_codigo", "SAL")
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 6, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1, "afectaInventario", 1)
            Dim l_str_salida As String = f_str_unico("SalConf")
            Dim l_int_salida As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 6, "subtipoDocumento", l_str_salida, "subtipoDocumento_codigo", l_str_salida, "prefijo", "SCF", "consecutivo", 1)
            f_int_insertar("doc_flujoDocumento", "flujoDocumento", "Alquiler a salida", "id_subtipoDocumento_origen", CInt(f_obj_escalar("SELECT id_subtipoDocumento FROM doc_documento WHERE id = @p0", l_obj_alq.a_int_alquiler)),
                           "id_subtipoDocumento_destino", l_int_salida)
            Dim l_str_bodega As String = f_str_unico("BodegaConf")
            Dim l_int_bodega As Integer = f_int_insertar("gen_bodega", "bodega", l_str_bodega, "bodega_codigo", l_str_bodega, "salidasEnRojo", 1, "id_sucursal", 0)
            Dim l_str_repuesto As String = f_str_unico("AndamioConf")
            f_int_crearRepuesto(l_str_repuesto, l_int_bodega, 20)
            f_str_reservarRepuesto(l_obj_alq.a_int_alquiler, l_int_bodega, l_str_bodega, "5")
            Dim l_str_ruta As String = "/forms/alq/alq_despachoEquipos.aspx?id=" & l_obj_alq.a_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_sucursal", CStr(l_obj_alq.a_int_sucursal), l_obj_alq.a_str_sucursal, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Assert.Equal("5", maestros.FormularioSitio.f_str_valorCampo(l_str_html, "grv_repuestos$ctl02$txt_cantidadDespacho"))
                Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, l_obj_alq.a_str_tarifa))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_bodega", CStr(l_int_bodega), l_str_bodega, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_subtipo", CStr(l_int_salida), l_str_salida, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_despachar As String = f_str_nombreControl(l_str_html, "$btn_despachar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grv_equipos$ctl02$chb_seleccionar"), "on"}, {l_str_despachar & ".x", "2"}, {l_str_despachar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)
                Dim l_str_config As String = "/forms/alq/Configuracion.aspx?id=" & l_obj_alq.a_int_alquiler
                Assert.Contains("<td>" & CStr(f_obj_escalar("SELECT CONCAT(prefijo, '-', documento_numero) FROM doc_documento WHERE id_subtipoDocumento = @p0", l_int_salida)) & "</td>",
                                f_str_ventana(l_obj, l_str_config, l_obj.f_str_get(l_str_config), "ctl00$cph_general$grv_resumenAlquiler$ctl02$imb_movimientos"))
                Assert.Matches("grd_repuesto_ctl02_lbl_diascalculo"">1<", l_obj.f_str_get("/forms/alq/liquidacionAlquiler.aspx?id=" & l_obj_alq.a_int_alquiler))
            End Using
        End Sub

        ''' <summary>
        ''' En la devolución del alquiler se elige la sucursal del cliente (lista el equipo alquilado), la bodega y el
        ''' subtipo de entrada al que fluye el subtipo del alquiler; al marcar el equipo y devolver quedan la entrada del
        ''' alquiler, la línea devuelta con la fecha de hoy y, del repuesto, las unidades escritas (la línea sigue alquilada).
        ''' </summary>
        <Fact>
        Public Sub DevolucionEquipos_EquipoAlquilado_CreaLaEntrada()
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 9, "tipoDocumento", "Alquiler", "tipoDocumento_codigo", "ALQ")
            AlquilerPrueba.s_asegurar("doc_tipoDocumento", 5, "tipoDocumento", "Remisión de entrada", "tipoDocumento_codigo", "ENT")
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 9, "estadoTipoDocumento", f_str_unico("Abierto"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1)
            f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 5, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "editaDocumento", 1, "orden", 1, "afectaInventario", 1)
            Dim l_str_subtipo As String = f_str_unico("AlqDev")
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 9, "subtipoDocumento", l_str_subtipo, "subtipoDocumento_codigo", l_str_subtipo, "prefijo", "ADV", "consecutivo", 1)
            Dim l_str_entrada As String = f_str_unico("EntDev")
            Dim l_int_entrada As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 5, "subtipoDocumento", l_str_entrada, "subtipoDocumento_codigo", l_str_entrada, "prefijo", "EDV", "consecutivo", 1)
            f_int_insertar("doc_flujoDocumento", "flujoDocumento", "Alquiler a entrada", "id_subtipoDocumento_origen", l_int_subtipo, "id_subtipoDocumento_destino", l_int_entrada)
            Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", f_str_unico("ClienteDev"), "esCliente", 1, "id_estadoTercero", 1, "id_zona", 0)
            Dim l_str_obra As String = f_str_unico("ObraDev")
            Dim l_int_obra As Integer = f_int_insertar("ter_sucursal", "id_tercero", l_int_cliente, "sucursal", l_str_obra, "sucursal_codigo", l_str_obra, "paraAlquiler", 0, "id_sucursal", 0, "id_zona", 0)
            Dim l_str_bodega As String = f_str_unico("BodegaDev")
            Dim l_int_bodega As Integer = f_int_insertar("gen_bodega", "bodega", l_str_bodega, "bodega_codigo", l_str_bodega, "salidasEnRojo", 1, "id_sucursal", 0)
            Dim l_int_alquiler As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 9, "id_subtipoDocumento", l_int_subtipo, "id_estadoTipoDocumento", l_int_estado,
                                                           "id_tercero_cliente", l_int_cliente, "prefijo", "ADV", "documento_numero", 1, "fecha_fh", Now, "id_documento", 0)
            s_insertarConId("doc_documento.alquiler", l_int_alquiler, "mesVencido", 1, "fechaFin_ff", Today.AddDays(-1), "documento.alquiler", l_str_subtipo)
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloDev"), "id_tipoCatalogo", 1, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo devolución", "manejaHorometro", 0)
            Dim l_str_serial As String = f_str_unico("SDV")
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("EquipoDev"), "equipo_serial", l_str_serial,
                                                         "id_sucursal", l_int_obra, "id_tercero", l_int_cliente, "id_estadoEquipo", 1, "id_equipo", 0, "id_zona", 0, "horometroActual", 0)
            Dim l_int_detalle As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", l_int_equipo, "id_documento.alquiler", l_int_alquiler, "id_sucursal", l_int_obra, "id_catalogo", 0,
                                                          "esSerializado", 1, "estadoalquiler", 2, "detalleAlquiler_codigo", samm_logica.enu_estadosAlquiler.Alquilado.ToString(), "detalleAlquiler", "Equipo",
                                                          "id_tercero", l_int_cliente, "fechaDespacho_ff", Today.AddDays(-10), "fechaDevolucion_ff", New Date(1900, 1, 1),
                                                          "fechaInicioFactura_fh", Today.AddDays(-10), "fechaUltimaFactura_fh", New Date(1900, 1, 1))
            ' segunda línea: 4 unidades de un repuesto que salieron a la obra en una remisión del alquiler; vuelven 3
            Dim l_int_repuesto As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("AndamioDev"), "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0)
            Dim l_int_detalleRep As Integer = f_int_insertar("equ_detalleAlquiler", "id_equipo", 0, "id_documento.alquiler", l_int_alquiler, "id_sucursal", l_int_obra, "id_catalogo", l_int_repuesto,
                                                             "esSerializado", 0, "estadoalquiler", 2, "detalleAlquiler_codigo", samm_logica.enu_estadosAlquiler.Alquilado.ToString(), "id_tercero", l_int_cliente,
                                                             "cantidadSolicitada", 4, "cantidadalquilada", "4", "fechaDespacho_ff", Today.AddDays(-10))
            Dim l_int_salida As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 6, "id_tercero_cliente", l_int_cliente, "prefijo", "SDV", "documento_numero", 1, "fecha_fh", Today.AddDays(-10), "id_documento", l_int_alquiler)
            s_insertarConId("doc_documento.salida", l_int_salida, "id_sucursal", l_int_obra)
            f_int_insertar("doc_itemDocumento", "id_documento", l_int_salida, "id_catalogo", l_int_repuesto, "cantidadPlaneado", 4, "cantidadEjecutado", 4)
            ' y la tarifa del alquiler ligada a la línea del equipo, que no es un adicional por devolver
            Dim l_str_tarifa As String = f_str_unico("TarifaAlq")
            f_int_insertar("alq_tarifa", "id_detallealquiler", l_int_detalle, "id_tipotarifa", 2, "id_itemdocumento", f_int_insertar("doc_itemDocumento", "id_documento", l_int_alquiler, "itemdocumento", l_str_tarifa, "valorunitarioplaneado", 1000, "porcdto", 0,
                           "id_catalogo", f_int_insertar("cat_catalogo", "catalogo", l_str_tarifa, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)))
            Dim l_str_ruta As String = "/forms/alq/alq_DevolucionEquipos.aspx?id=" & l_int_alquiler

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_succliente", CStr(l_int_obra), l_str_obra, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_serial), l_obj.a_str_urlFinal)
                Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_tarifa))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_bodegadev", CStr(l_int_bodega), l_str_bodega, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_subtipo", CStr(l_int_entrada), l_str_entrada, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_devolver As String = f_str_nombreControl(l_str_html, "$btn_devolver")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grv_devequipos$ctl02$chb_seleccionar"), "on"}, {f_str_nombreControl(l_str_html, "grv_devequipos$ctl02$txt_horometroDev"), "0"},
                    {f_str_nombreControl(l_str_html, "grv_devrepuestos$ctl02$txt_devolucion"), "3"},
                    {l_str_devolver & ".x", "2"}, {l_str_devolver & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)
                ' la línea devuelta ya no se ofrece para otra devolución
                l_str_html = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_succliente", CStr(l_int_obra), l_str_obra, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_serial))
                ' la ventana de movimientos del equipo en la configuración lista la entrada
                Dim l_str_config As String = "/forms/alq/Configuracion.aspx?id=" & l_int_alquiler
                Assert.Contains("<td>" & CStr(f_obj_escalar("SELECT CONCAT(prefijo, '-', documento_numero) FROM doc_documento WHERE id_subtipoDocumento = @p0", l_int_entrada)) & "</td>",
                                f_str_ventana(l_obj, l_str_config, l_obj.f_str_get(l_str_config), "ctl00$cph_general$grv_resumenAlquiler$ctl02$imb_movimientos"))
            End Using

            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM doc_documento WHERE id_subtipoDocumento = @p0 AND id_documento = @p1", l_int_entrada, l_int_alquiler)))
            Assert.Equal(CInt(samm_logica.enu_estadosAlquiler.Devuelto), CInt(f_obj_escalar("SELECT estadoalquiler FROM equ_detalleAlquiler WHERE id = @p0", l_int_detalle)))
            Assert.Equal(Today, CDate(f_obj_escalar("SELECT fechaDevolucion_ff FROM equ_detalleAlquiler WHERE id = @p0", l_int_detalle)).Date)
            ' la línea del repuesto sigue alquilada con la unidad que falta por volver
            Assert.Equal("3|" & CInt(samm_logica.enu_estadosAlquiler.Alquilado), CStr(f_obj_escalar("SELECT CONCAT(cantidaddevuelta, '|', estadoalquiler) FROM equ_detalleAlquiler WHERE id = @p0", l_int_detalleRep)))
        End Sub

        ''' <summary>
        ''' En la configuración del alquiler elige la bodega y busca en la ventana de repuestos: con un solo resultado (el de
        ''' existencia en la bodega) queda elegido y se reserva para la sucursal del cliente con la cantidad dada, despacho
        ''' esperado hace tres días. Devuelve la grilla de la búsqueda.
        ''' </summary>
        Private Shared Function f_str_reservarRepuesto(ByVal p_int_alquiler As Integer, ByVal p_int_bodega As Integer, ByVal p_str_bodega As String, ByVal p_str_cantidad As String) As String
            Dim l_str_ruta As String = "/forms/alq/Configuracion.aspx?id=" & p_int_alquiler
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "$bus_bodega", CStr(p_int_bodega), p_str_bodega, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "bus_repuesto$imb_buscar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}}))
                l_str_boton = f_str_nombreControl(l_str_html, "$btn_aceptarRepuesto")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "$txt_cantidad"), p_str_cantidad}, {f_str_nombreControl(l_str_html, "fechadespachoR$txt_fecha"), Today.AddDays(-3).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)},
                    {f_str_nombreControl(l_str_html, "fechadevolucionR$txt_fecha"), Today.AddDays(30).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)}, {l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}}))
                Return Regex.Match(l_str_html, "bus_repuesto_grd_busquedaMultiple"".*?</table>", RegexOptions.Singleline).Value
            End Using
        End Function

        ''' <summary>Un repuesto (catálogo de repuesto) con la existencia dada en la bodega (sin bodega si es 0).</summary>
        Private Shared Function f_int_crearRepuesto(ByVal p_str_repuesto As String, ByVal p_int_bodega As Integer, ByVal p_int_existencia As Integer) As Integer
            Dim l_int As Integer = f_int_insertar("cat_catalogo", "catalogo", p_str_repuesto, "id_tipoCatalogo", 2, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.repuesto", l_int, "catalogo.repuesto", p_str_repuesto)
            If p_int_bodega > 0 Then f_int_insertar("cat_catalogo_bodega", "id_catalogo", l_int, "id_bodega", p_int_bodega, "existencia", p_int_existencia)
            Return l_int
        End Function

        ''' <summary>
        ''' En alq_tarifas.aspx elige para la línea del equipo el tipo (vacío: ninguno), luego la tarifa del documento con las
        ''' horas dadas, y acepta. Devuelve si al elegir la tarifa la página avisó que falta el tipo.
        ''' </summary>
        ''' <summary>
        ''' Pulsa el botón (imb_/btn_, imagen) o enlace de nombre p_str_control de la página y devuelve la respuesta desde el
        ''' título de la ventana que abre (la que tiene título).
        ''' </summary>
        Private Shared Function f_str_ventana(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_html As String, ByVal p_str_control As String) As String
            Dim l_dic As New Dictionary(Of String, String) From {{"__EVENTTARGET", p_str_control}, {"__EVENTARGUMENT", ""}}
            If Regex.IsMatch(p_str_control, "\$(imb|btn)_\w+$") Then l_dic = New Dictionary(Of String, String) From {{p_str_control & ".x", "2"}, {p_str_control & ".y", "2"}}
            Dim l_str_html As String = f_str_enviar(p_obj, p_str_ruta, p_str_html, f_dic_campos(p_str_html, l_dic))
            Dim l_obj_titulo As Match = Regex.Match(l_str_html, "lbl_tituloPopup""[^>]*(>[^<]+<)")
            Assert.True(l_obj_titulo.Success, "no abre ventana " & p_str_control)
            Return l_str_html.Substring(l_obj_titulo.Groups(1).Index)
        End Function

        Private Shared Function f_bol_asignarTarifa(ByVal p_obj_alq As AlquilerPrueba, ByVal p_str_tipo As String, ByVal p_str_horas As String) As Boolean
            Dim l_str_ruta As String = "/forms/alq/alq_tarifas.aspx?id=" & p_obj_alq.a_int_alquiler
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, p_obj_alq.a_str_equipo), l_obj.a_str_urlFinal)

                If p_str_tipo <> "" Then l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "bus_tipotarifa", p_str_tipo, CStr(f_obj_escalar("SELECT tipotarifa FROM alq_tipotarifa WHERE id = @p0", CInt(p_str_tipo))))
                Dim l_str_horas As String = f_str_nombreControl(l_str_html, "$txt_horas")
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "bus_tarifas", CStr(p_obj_alq.a_int_tarifa), p_obj_alq.a_str_tarifa, New Dictionary(Of String, String) From {{l_str_horas, p_str_horas}})
                Dim l_bol_aviso As Boolean = ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "seleccionTipoTarifas"))
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$bti_aceptar")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_aceptar & ".x", "3"}, {l_str_aceptar & ".y", "3"}})
                Assert.Equal("/forms/alq/alq_tarifas.aspx", l_obj.f_str_rutaFinal())
                Return l_bol_aviso
            End Using
        End Function

    End Class

End Namespace
