Imports System.Data.Common
Imports System.Globalization
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas

    ''' <summary>
    ''' Reportar la atención de una solicitud con la ventana pop_reportarSol que abre el botón de la barra de
    ''' /forms/doc/doc_documento_solicitud.aspx (OT nueva desde la solicitud por su flujo u OT existente, reporte técnico
    ''' con su programación, estado de la OT con las reglas de cierre, comentario en la solicitud).
    ''' </summary>
    Public Class PruebasReportarSolicitud

        Private Const PAGINA As String = "/forms/doc/doc_documento_solicitud.aspx?id="
        Private Const BOTON As String = "ctl00$cph_botones$barraHerramientas$imb_pop_reportarSol"
        Private Const POP As String = "ctl00$cph_barraHerramientas$popupInterno$doc/pop_reportarSol.ascx$"
        ''' <summary>
        ''' La lista recursiva de sucursales de la solicitud convierte id_sucursal a entero: las filas que otras pruebas insertan por
        ''' SQL lo dejan nulo; se igualan a 0, como las escribe el programa.
        ''' </summary>
        Public Sub New()
            f_obj_sql("update ter_sucursal set id_sucursal = 0 where id_sucursal is null")
        End Sub

        ''' <summary>Solicitud de la prueba con su subtipo, estados y flujo hacia un subtipo de OT.</summary>
        Private Class Escenario
            Friend a_int_solicitud As Integer
            Friend a_int_estadoSolNueva As Integer
            Friend a_int_estadoSolAtendida As Integer
            Friend a_int_subtipoOT As Integer
            Friend a_int_estadoOTNueva As Integer
        End Class

        ' Con "crear OT" la OT nace de la solicitud por su flujo (la solicitud pasa al estado resultado), con el
        ' reporte técnico y su programación, y la solicitud guarda el comentario con el detalle del reporte.
        <Fact>
        Public Sub ReportarAtencion_CrearOT_CreaLaOTDesdeLaSolicitudConSuReporte()
            Dim l_obj_esc As Escenario = f_obj_escenario()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = f_str_abrirVentana(l_obj, l_obj_esc.a_int_solicitud, "1")
                f_str_enviar(l_obj, l_obj_esc.a_int_solicitud, l_str_html, f_dic_reporte(-3, -1, "cambio de filtro", New Dictionary(Of String, String) From {
                    {POP & "bus_subtipoOt$hdi_drpselect", l_obj_esc.a_int_subtipoOT.ToString()}}))
            End Using

            Dim l_int_ot As Integer = f_int_sql("select id from doc_documento where id_documento = @s and id_tipoDocumento = 2", "@s", l_obj_esc.a_int_solicitud)
            Assert.True(l_int_ot > 0, "no se creó la OT de la solicitud")
            Assert.Equal(l_obj_esc.a_int_subtipoOT, f_int_sql("select id_subtipoDocumento from doc_documento where id = @d", "@d", l_int_ot))
            Assert.Equal(l_obj_esc.a_int_estadoOTNueva, f_int_sql("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", l_int_ot))
            ' el flujo de la solicitud la deja en su estado resultado, con el histórico
            Assert.Equal(l_obj_esc.a_int_estadoSolAtendida, f_int_sql("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", l_obj_esc.a_int_solicitud))
            Assert.Equal(1, f_int_sql("select count(*) from doc_documento_estadoTipoDocumento where id_documento = @d and id_estadoTipoDocumento = @e", "@d", l_obj_esc.a_int_solicitud, "@e", l_obj_esc.a_int_estadoSolAtendida))
            ' reporte técnico de la OT: una programación del usuario con la duración de inicio a fin
            Dim l_int_reporte As Integer = f_int_sql("select id_reporteTecnico from ort_programacion where `id_documento.ot` = @o and active = 1", "@o", l_int_ot)
            Assert.True(l_int_reporte > 0, "sin programación reportada en la OT")
            Assert.Equal(2.0, CDbl(f_obj_sql("select duracion from ort_programacion where id_reporteTecnico = @r", "@r", l_int_reporte)))
            Assert.Equal(1, f_int_sql("select id_usuario from ort_programacion where id_reporteTecnico = @r", "@r", l_int_reporte))
            Assert.Equal("cambio de filtro", CStr(f_obj_sql("select trabajos from ort_reporteTecnico where id = @r", "@r", l_int_reporte)))
            ' comentario en la solicitud con la OT del reporte
            Dim l_str_ot As String = CStr(f_obj_sql("select concat(prefijo, '-', documento_numero) from doc_documento where id = @d", "@d", l_int_ot))
            Assert.Contains(l_str_ot, CStr(f_obj_sql("select comentario from doc_documentoComentario where id_documento = @d and active = 1", "@d", l_obj_esc.a_int_solicitud)))
        End Sub

        ' Regla de cierre: con una OT existente y un estado CER, una programación pendiente de la OT impide cerrarla;
        ' el reporte queda hecho y la ventana lo advierte.
        <Fact>
        Public Sub ReportarAtencion_OTExistenteConProgramacionPendiente_NoLaCierra()
            Dim l_obj_esc As Escenario = f_obj_escenario()
            Dim l_int_ot As Integer = f_int_insertar("insert into doc_documento (eid, uid, active, fechaCreacion, id_usuario_creo, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, documento_numero, prefijo, fecha_fh, id_documento)" &
                                                     " values ('01', '', 1, now(), 1, 2, @s, @e, 1, 'OTE', now(), @p)", "@s", l_obj_esc.a_int_subtipoOT, "@e", l_obj_esc.a_int_estadoOTNueva, "@p", l_obj_esc.a_int_solicitud)
            f_obj_sql("insert into `doc_documento.ot` (id, eid, active) values (@d, '01', 1)", "@d", l_int_ot)
            f_obj_sql("insert into ort_programacion (eid, uid, active, fechaCreacion, id_usuario_creo, `id_documento.ot`, id_usuario, desde_fh, duracion) values ('01', '', 1, now(), 1, @o, 1, @f, 1)",
                      "@o", l_int_ot, "@f", Date.Today.AddDays(1))
            Dim l_int_cerrada As Integer = f_int_estado(2, "CER", 9)
            Dim l_str_html As String
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                l_str_html = f_str_abrirVentana(l_obj, l_obj_esc.a_int_solicitud, "2")
                l_str_html = f_str_enviar(l_obj, l_obj_esc.a_int_solicitud, l_str_html, f_dic_reporte(-2, -1, "revisión", New Dictionary(Of String, String) From {
                    {POP & "bus_ots$hdi_drpselect", l_int_ot.ToString()}, {POP & "bus_estadosOT$hdi_drpselect", l_int_cerrada.ToString()}}))
            End Using

            Assert.Equal(l_obj_esc.a_int_estadoOTNueva, f_int_sql("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", l_int_ot))
            Assert.Equal(1, f_int_sql("select count(*) from ort_programacion where `id_documento.ot` = @o and id_reporteTecnico > 0", "@o", l_int_ot))
            Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "nocerrarOT") & ": " & ClienteSitio.f_str_textoRecurso("res_mensajes", "programacionesPendientes")),
                        "sin el aviso de las reglas de cierre")
        End Sub

        ' Elegir un tipo de servicio y cambiar a "OT existente": la ventana vuelve a enlazar esa búsqueda (en "Seleccione") en la
        ' misma petición en que llega el tipo elegido y muestra las OT. El desplegable de Mono fallaba ("SelectedIndex and
        ' SelectedValue are mutually exclusive"), como la búsqueda de catálogos de la pestaña Gastos del reporte técnico.
        <Fact>
        Public Sub ReportarAtencion_CambiarDeOpcionTrasElegirTipoDeServicio_MuestraLasOTs()
            Dim l_obj_esc As Escenario = f_obj_escenario()
            Dim l_int_tipo As Integer = f_int_insertar("insert into gen_tipoServicio (eid, active, tipoServicio, tipoServicio_codigo) values ('01', 1, @t, @t)", "@t", "servicio " & f_str_unico())
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = f_str_abrirVentana(l_obj, l_obj_esc.a_int_solicitud, "1")
                Assert.Contains("value=""" & l_int_tipo & """", l_str_html)
                l_str_html = f_str_enviar(l_obj, l_obj_esc.a_int_solicitud, l_str_html, New Dictionary(Of String, String) From {
                    {POP & "bus_tipoServicio$drpListado", l_int_tipo.ToString()}, {POP & "rdl_ot", "2"}, {"__EVENTTARGET", POP & "rdl_ot"}})
                Assert.Contains(POP & "bus_ots$drpListado", l_str_html)
            End Using
        End Sub

        ' Fecha: un fin anterior al inicio no reporta nada y la ventana pide la duración.
        <Fact>
        Public Sub ReportarAtencion_FinAntesDelInicio_NoReporta()
            Dim l_obj_esc As Escenario = f_obj_escenario()
            Dim l_str_html As String
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                l_str_html = f_str_abrirVentana(l_obj, l_obj_esc.a_int_solicitud, "")
                l_str_html = f_str_enviar(l_obj, l_obj_esc.a_int_solicitud, l_str_html, f_dic_reporte(-1, -2, "sin duración", New Dictionary(Of String, String)))
            End Using

            Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_etiquetas_ort", "seleccioneDuracion")), "sin el mensaje de la duración")
            Assert.Equal(0, f_int_sql("select count(*) from ort_reporteTecnico where trabajos = 'sin duración'"))
            Assert.Equal(0, f_int_sql("select count(*) from doc_documentoComentario where id_documento = @d", "@d", l_obj_esc.a_int_solicitud))
            Assert.Equal(l_obj_esc.a_int_estadoSolNueva, f_int_sql("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", l_obj_esc.a_int_solicitud))
        End Sub

        ' Solución telefónica: la solicitud recién creada en su página (que deja su estado inicial en el histórico) se soluciona
        ' enseguida: el botón solTel de la barra abre doc/pop_solTel; con su comentario queda solucionada por teléfono, en el
        ' estado CER de las solicitudes, con el comentario.
        <Fact>
        Public Sub SolucionTelefonica_CierraLaSolicitudConSuComentario()
            Dim l_int_cerrada As Integer = f_int_sql("select coalesce(max(id), 0) from doc_estadoTipoDocumento where id_tipoDocumento = 1 and estadoTipoDocumento_codigo = 'CER' and active = 1")
            If l_int_cerrada = 0 Then l_int_cerrada = f_int_estado(1, "CER", 9)
            Dim l_int_nueva As Integer = f_int_estado(1, "SN" & f_str_unico(), 1)
            Dim l_int_subtipo As Integer = f_int_subtipo(1)
            ' la transición del subtipo de la nueva a CER (sin ella la página deshabilita el botón: no se puede cerrar)
            f_obj_sql("insert into doc_estadoTipoDocumento_subtipoDocumento (eid, active, id_estadotipodocumento, id_estadotipodocumento_destino, id_subtipodocumento) values ('01', 1, @n, @c, @s)",
                      "@n", l_int_nueva, "@c", l_int_cerrada, "@s", l_int_subtipo)
            Const SOLTEL As String = "ctl00$cph_barraHerramientas$popupInterno$doc/pop_solTel.ascx$"
            Dim l_int_solicitud As Integer
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                documentos.ModDocumentos.f_str_crearDocumento(l_obj, "doc_documento_solicitud", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_solicitante", "Ana"}})
                l_int_solicitud = f_int_sql("select id from doc_documento where id_subtipoDocumento = @s", "@s", l_int_subtipo)
                Dim l_str_html As String = l_obj.f_str_get(PAGINA & l_int_solicitud)
                l_str_html = f_str_enviar(l_obj, l_int_solicitud, l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_botones$barraHerramientas$imb_solTel.x", "5"}, {"ctl00$cph_botones$barraHerramientas$imb_solTel.y", "5"}})
                f_str_enviar(l_obj, l_int_solicitud, l_str_html, New Dictionary(Of String, String) From {
                    {SOLTEL & "txtComentario", "resuelta por teléfono"}, {SOLTEL & "imbGuardar.x", "5"}, {SOLTEL & "imbGuardar.y", "5"}})
            End Using

            Assert.Equal(1, f_int_sql("select count(*) from `doc_documento.solicitud` where id = @d and solucionTelefonica = 1", "@d", l_int_solicitud))
            Assert.Equal("CER", CStr(f_obj_sql("select e.estadoTipoDocumento_codigo from doc_documento d inner join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @d", "@d", l_int_solicitud)))
            Assert.Equal(1, f_int_sql("select count(*) from doc_documentoComentario where id_documento = @d and comentario = 'resuelta por teléfono'", "@d", l_int_solicitud))
        End Sub

#Region "ayudas"
        ''' <summary>
        ''' Abre la solicitud, pulsa el botón de la barra y, si se da, elige la opción de OT (postback de rdl_ot).
        ''' Devuelve la página con la ventana abierta.
        ''' </summary>
        Private Shared Function f_str_abrirVentana(ByVal p_obj As ClienteSitio, ByVal p_int_solicitud As Integer, ByVal p_str_opcion As String) As String
            Dim l_str_html As String = p_obj.f_str_get(PAGINA & p_int_solicitud)
            l_str_html = f_str_enviar(p_obj, p_int_solicitud, l_str_html, New Dictionary(Of String, String) From {{BOTON & ".x", "5"}, {BOTON & ".y", "5"}})
            Assert.Contains(POP & "bti_aceptar", l_str_html)
            If p_str_opcion <> "" Then
                l_str_html = f_str_enviar(p_obj, p_int_solicitud, l_str_html, New Dictionary(Of String, String) From {{POP & "rdl_ot", p_str_opcion}, {"__EVENTTARGET", POP & "rdl_ot"}})
            End If
            Return l_str_html
        End Function

        ''' <summary>Campos del reporte (inicio y fin en horas desde ahora, trabajos) más los dados y el botón aceptar.</summary>
        Private Shared Function f_dic_reporte(ByVal p_int_inicio As Integer, ByVal p_int_fin As Integer, ByVal p_str_trabajos As String, ByVal p_dic_otros As Dictionary(Of String, String)) As Dictionary(Of String, String)
            Dim l_dat_inicio As Date = Date.Now.AddHours(p_int_inicio)
            Dim l_dat_fin As Date = l_dat_inicio.AddHours(p_int_fin - p_int_inicio)
            Dim l_dic As New Dictionary(Of String, String) From {
                {POP & "fec_inicio$txt_fecha", l_dat_inicio.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)}, {POP & "fec_inicio$txt_hora", l_dat_inicio.ToString("HH:mm", CultureInfo.InvariantCulture)},
                {POP & "fec_fechaFin$txt_fecha", l_dat_fin.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)}, {POP & "fec_fechaFin$txt_hora", l_dat_fin.ToString("HH:mm", CultureInfo.InvariantCulture)},
                {POP & "txt_trabajos$txt_texto", p_str_trabajos}, {POP & "bti_aceptar.x", "5"}, {POP & "bti_aceptar.y", "5"}}
            For Each l_par In p_dic_otros
                l_dic(l_par.Key) = l_par.Value
            Next
            Return l_dic
        End Function

        ''' <summary>
        ''' Envía el formulario de la solicitud como un navegador (campos ocultos y de texto con su valor, más los dados). El
        ''' cuerpo se codifica aquí: el FormUrlEncodedContent de Mono no admite un ViewState tan largo.
        ''' </summary>
        Private Shared Function f_str_enviar(ByVal p_obj As ClienteSitio, ByVal p_int_solicitud As Integer, ByVal p_str_html As String, ByVal p_dic_campos As Dictionary(Of String, String)) As String
            Dim l_dic As New Dictionary(Of String, String)
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*type=""(hidden|text)""[^>]*>", RegexOptions.IgnoreCase)
                Dim l_obj_nombre As Match = Regex.Match(l_obj_m.Value, "\bname=""([^""]*)""")
                Dim l_obj_valor As Match = Regex.Match(l_obj_m.Value, "\bvalue=""([^""]*)""")
                If l_obj_nombre.Success Then l_dic(WebUtility.HtmlDecode(l_obj_nombre.Groups(1).Value)) = If(l_obj_valor.Success, WebUtility.HtmlDecode(l_obj_valor.Groups(1).Value), "")
            Next
            For Each l_par In p_dic_campos
                l_dic(l_par.Key) = l_par.Value
            Next
            Dim l_sbd_cuerpo As New StringBuilder()
            For Each l_par In l_dic
                If l_sbd_cuerpo.Length > 0 Then l_sbd_cuerpo.Append("&")
                l_sbd_cuerpo.Append(WebUtility.UrlEncode(l_par.Key)).Append("=").Append(WebUtility.UrlEncode(l_par.Value))
            Next
            Using l_obj_manejador As New HttpClientHandler() With {.CookieContainer = p_obj.a_obj_cookies}
                Using l_obj_http As New HttpClient(l_obj_manejador)
                    l_obj_http.Timeout = TimeSpan.FromMinutes(3)
                    Dim l_obj_respuesta As HttpResponseMessage = l_obj_http.PostAsync(ClienteSitio.SITIO & PAGINA & p_int_solicitud, New StringContent(l_sbd_cuerpo.ToString(), Encoding.UTF8, "application/x-www-form-urlencoded")).Result
                    Assert.Equal(HttpStatusCode.OK, l_obj_respuesta.StatusCode)
                    Assert.DoesNotContain("actualizacion.htm", l_obj_respuesta.RequestMessage.RequestUri.AbsoluteUri)
                    Return l_obj_respuesta.Content.ReadAsStringAsync().Result
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Solicitud nueva (estado inicial editable) de un subtipo propio con un flujo hacia un subtipo de OT propio que la
        ''' lleva a "atendida"; el estado inicial de la OT asignado al perfil del administrador. La pantalla además lee la
        ''' configuración tomaFotoEnBD: se crea si falta (el botón pop_reportarSol de su barra viene en 91_pestanas.sql).
        ''' </summary>
        Private Shared Function f_obj_escenario() As Escenario
            Dim l_obj As New Escenario()
            l_obj.a_int_estadoSolNueva = f_int_estado(1, "SN" & f_str_unico(), 1)
            l_obj.a_int_estadoSolAtendida = f_int_estado(1, "SA" & f_str_unico(), 2)
            l_obj.a_int_estadoOTNueva = f_int_estado(2, "ON" & f_str_unico(), 1)
            Dim l_int_subtipoSol As Integer = f_int_subtipo(1, l_obj.a_int_estadoSolNueva, l_obj.a_int_estadoSolAtendida)
            l_obj.a_int_subtipoOT = f_int_subtipo(2, l_obj.a_int_estadoOTNueva)
            f_obj_sql("insert into doc_flujoDocumento (eid, active, flujoDocumento, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino, id_estadoTipoDocumento_resultado, replicarItems, replicarAtributos)" &
                      " values ('01', 1, 'solicitud a OT', @o, @e, @d, @r, 0, 0)", "@o", l_int_subtipoSol, "@e", l_obj.a_int_estadoSolNueva, "@d", l_obj.a_int_subtipoOT, "@r", l_obj.a_int_estadoSolAtendida)
            f_obj_sql("insert into doc_estadoTipoDocumento_perfil (eid, active, id_estadotipodocumento, id_perfil) values ('01', 1, @e, 1)", "@e", l_obj.a_int_estadoOTNueva)
            l_obj.a_int_solicitud = f_int_insertar("insert into doc_documento (eid, uid, active, fechaCreacion, id_usuario_creo, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, documento_numero, prefijo, fecha_fh, documento)" &
                                                   " values ('01', '', 1, now(), 1, 1, @s, @e, 1, 'SOL', now(), 'solicitud de prueba')", "@s", l_int_subtipoSol, "@e", l_obj.a_int_estadoSolNueva)
            f_obj_sql("insert into `doc_documento.solicitud` (id, eid, active) values (@d, '01', 1)", "@d", l_obj.a_int_solicitud)
            f_obj_sql("insert into gen_config (eid, active, modulo, config, valor) select '01', 1, 'general', 'tomaFotoEnBD', '0' from dual" &
                      " where not exists (select 1 from gen_config where config = 'tomaFotoEnBD')")
            Return l_obj
        End Function

        Private Shared Function f_str_unico() As String
            Return Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        End Function

        ''' <summary>Estado del tipo de documento (editable) con el código y orden dados; devuelve su id.</summary>
        Private Shared Function f_int_estado(ByVal p_int_tipo As Integer, ByVal p_str_codigo As String, ByVal p_int_orden As Integer) As Integer
            Return f_int_insertar("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, estadoTipoDocumento, orden, editaDocumento) values ('01', 1, @t, @c, @c, @o, 1)",
                                  "@t", p_int_tipo, "@c", p_str_codigo, "@o", p_int_orden)
        End Function

        ''' <summary>Subtipo del tipo de documento (código único) con los estados dados asignados; devuelve su id.</summary>
        Private Shared Function f_int_subtipo(ByVal p_int_tipo As Integer, ByVal ParamArray p_intV_estados() As Integer) As Integer
            Dim l_str_codigo As String = "RS" & f_str_unico()
            Dim l_int_subtipo As Integer = f_int_insertar("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, subtipoDocumento_codigo, prefijo, consecutivo) values ('01', 1, @t, @c, @c, @c, 1)",
                                                          "@t", p_int_tipo, "@c", l_str_codigo)
            For Each l_int_estado As Integer In p_intV_estados
                f_obj_sql("insert into doc_estadoTipoDocumento_subtipoDocumento (eid, active, id_estadoTipoDocumento, id_subtipoDocumento) values ('01', 1, @e, @s)", "@e", l_int_estado, "@s", l_int_subtipo)
            Next
            Return l_int_subtipo
        End Function

        ''' <summary>Consulta escalar con parámetros (@nombre, valor, ...) sobre la base samm2008.</summary>
        Private Shared Function f_obj_sql(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_pares.Length - 1 Step 2
                Dim l_obj_parametro As DbParameter = l_obj_comando.CreateParameter()
                l_obj_parametro.ParameterName = CStr(p_objV_pares(l_int_i))
                l_obj_parametro.Value = p_objV_pares(l_int_i + 1)
                l_obj_comando.Parameters.Add(l_obj_parametro)
            Next
            Return l_obj_bd.ExecuteScalar(l_obj_comando)
        End Function

        Private Shared Function f_int_sql(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Integer
            Dim l_obj As Object = f_obj_sql(p_str_sql, p_objV_pares)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CInt(l_obj))
        End Function

        Private Shared Function f_int_insertar(ByVal p_str_insert As String, ByVal ParamArray p_objV_pares() As Object) As Integer
            Return f_int_sql(p_str_insert & "; select last_insert_id()", p_objV_pares)
        End Function
#End Region

    End Class

End Namespace
