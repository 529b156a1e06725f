Imports System.Data.Common
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.alquiler

    ''' <summary>
    ''' Filas de prueba con SQL parametrizado sobre la base samm2008: insertar (id nuevo), consultar un escalar.
    ''' Los parámetros van como @p0, @p1... en el orden de los valores.
    ''' </summary>
    Friend Module DatosPruebaAlquiler

        ''' <summary>Inserta en la tabla los campos dados (más eid, uid, active y fechas) y devuelve el id nuevo.</summary>
        Friend Function f_int_insertar(ByVal p_str_tabla As String, ByVal ParamArray p_objV_camposValores() As Object) As Integer
            Dim l_str_columnas As String = "eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico"
            Dim l_str_valores As String = "'01', 'prueba', 1, NOW(), NOW(), 1, 1"
            Dim l_lst_valores As New List(Of Object)
            For l_int_i As Integer = 0 To p_objV_camposValores.Length - 1 Step 2
                l_str_columnas &= ", `" & CStr(p_objV_camposValores(l_int_i)) & "`"
                l_str_valores &= ", @p" & l_lst_valores.Count
                l_lst_valores.Add(p_objV_camposValores(l_int_i + 1))
            Next
            s_ejecutar("INSERT INTO `" & p_str_tabla & "` (" & l_str_columnas & ") VALUES (" & l_str_valores & ")", l_lst_valores.ToArray())
            Return CInt(f_obj_escalar("SELECT MAX(id) FROM `" & p_str_tabla & "` WHERE uid = 'prueba'"))
        End Function

        ''' <summary>Inserta con un id dado (tablas hijas que comparten el id del padre).</summary>
        Friend Sub s_insertarConId(ByVal p_str_tabla As String, ByVal p_int_id As Integer, ByVal ParamArray p_objV_camposValores() As Object)
            Dim l_lst As New List(Of Object) From {"id", p_int_id}
            l_lst.AddRange(p_objV_camposValores)
            f_int_insertar(p_str_tabla, l_lst.ToArray())
        End Sub

        Friend Sub s_ejecutar(ByVal p_str_sql As String, ByVal ParamArray p_objV_valores() As Object)
            Using l_obj_cmd As DbCommand = f_obj_comando(p_str_sql, p_objV_valores)
                f_obj_bd().ExecuteNonQuery(l_obj_cmd)
            End Using
        End Sub

        Friend Function f_obj_escalar(ByVal p_str_sql As String, ByVal ParamArray p_objV_valores() As Object) As Object
            Using l_obj_cmd As DbCommand = f_obj_comando(p_str_sql, p_objV_valores)
                Return f_obj_bd().ExecuteScalar(l_obj_cmd)
            End Using
        End Function

        Private Function f_obj_bd() As Database
            Return DatabaseFactory.CreateDatabase("samm2008")
        End Function

        Private Function f_obj_comando(ByVal p_str_sql As String, ByVal p_objV_valores() As Object) As DbCommand
            Dim l_obj_bd As Database = f_obj_bd()
            Dim l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_valores.Length - 1
                Dim l_obj_parametro As DbParameter = l_obj_cmd.CreateParameter()
                l_obj_parametro.ParameterName = "@p" & l_int_i
                l_obj_parametro.Value = If(p_objV_valores(l_int_i), DBNull.Value)
                l_obj_cmd.Parameters.Add(l_obj_parametro)
            Next
            Return l_obj_cmd
        End Function

        ''' <summary>
        ''' Padre nulo a 0 en las tablas que las búsquedas avanzadas listan como árbol (busquedaAvanzada.f_dtt_esRecursivo toma
        ''' el padre de la primera fila como entero y falla con NULL). Las filas que escribe el programa llevan 0; las que otras
        ''' pruebas insertan a mano pueden llevar NULL.
        ''' </summary>
        Friend Sub s_normalizarPadres()
            For Each l_str_par As String In {"ter_sucursal.id_sucursal", "gen_familia.id_familia", "equ_equipo.id_equipo", "gen_zona.id_zona"}
                s_ejecutar("UPDATE `" & l_str_par.Split("."c)(0) & "` SET `" & l_str_par.Split("."c)(1) & "` = 0 WHERE `" & l_str_par.Split("."c)(1) & "` IS NULL")
            Next
        End Sub

        ''' <summary>Texto único para reconocer las filas de una prueba.</summary>
        Friend Function f_str_unico(ByVal p_str_prefijo As String) As String
            Return p_str_prefijo & "-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        End Function

        ''' <summary>GET con las cookies del cliente; sin seguir redirecciones si p_bol_seguir es falso.</summary>
        Friend Function f_obj_respuesta(ByVal p_obj_cliente As ClienteSitio, ByVal p_str_ruta As String, ByVal p_bol_seguir As Boolean) As HttpResponseMessage
            Dim l_obj_manejador As New HttpClientHandler()
            l_obj_manejador.CookieContainer = p_obj_cliente.a_obj_cookies
            l_obj_manejador.AllowAutoRedirect = p_bol_seguir
            Dim l_obj_http As New HttpClient(l_obj_manejador)
            l_obj_http.DefaultRequestHeaders.TryAddWithoutValidation("User-Agent", "Mozilla/5.0 (X11; Linux x86_64) pruebas-sitio")
            Return l_obj_http.GetAsync(ClienteSitio.SITIO & p_str_ruta).Result
        End Function

        ''' <summary>
        ''' Los campos visibles que un navegador envía con el formulario: cajas de texto con su valor, casillas marcadas y la
        ''' opción elegida de cada lista (los ocultos los pone ClienteSitio). Los dados en p_dic_cambios se agregan o reemplazan.
        ''' </summary>
        Friend Function f_dic_campos(ByVal p_str_html As String, ByVal p_dic_cambios As Dictionary(Of String, String)) As Dictionary(Of String, String)
            Dim l_dic As New Dictionary(Of String, String)
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input\b[^>]*>", RegexOptions.IgnoreCase)
                Dim l_str_tipo As String = f_str_atributo(l_obj_m.Value, "type").ToLower()
                Dim l_str_nombre As String = f_str_atributo(l_obj_m.Value, "name")
                If l_str_nombre = "" Then Continue For
                If l_str_tipo = "text" OrElse l_str_tipo = "" Then
                    l_dic(l_str_nombre) = WebUtility.HtmlDecode(f_str_atributo(l_obj_m.Value, "value"))
                ElseIf (l_str_tipo = "checkbox" OrElse l_str_tipo = "radio") AndAlso Regex.IsMatch(l_obj_m.Value, "\bchecked\b", RegexOptions.IgnoreCase) Then
                    l_dic(l_str_nombre) = If(f_str_atributo(l_obj_m.Value, "value") = "", "on", WebUtility.HtmlDecode(f_str_atributo(l_obj_m.Value, "value")))
                End If
            Next
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<select\b[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim l_obj_op As Match = Regex.Match(l_obj_m.Groups(2).Value, "<option[^>]*selected[^>]*value=""([^""]*)""|<option[^>]*value=""([^""]*)""[^>]*selected", RegexOptions.IgnoreCase)
                If Not l_obj_op.Success Then l_obj_op = Regex.Match(l_obj_m.Groups(2).Value, "<option[^>]*value=""([^""]*)""()", RegexOptions.IgnoreCase)
                If l_obj_op.Success Then l_dic(l_obj_m.Groups(1).Value) = WebUtility.HtmlDecode(l_obj_op.Groups(1).Value & l_obj_op.Groups(2).Value)
            Next
            For Each l_par In p_dic_cambios
                l_dic(l_par.Key) = l_par.Value
            Next
            Return l_dic
        End Function

        Private Function f_str_atributo(ByVal p_str_etiqueta As String, ByVal p_str_atributo As String) As String
            Dim l_obj_m As Match = Regex.Match(p_str_etiqueta, "\b" & p_str_atributo & "=""([^""]*)""", RegexOptions.IgnoreCase)
            Return If(l_obj_m.Success, l_obj_m.Groups(1).Value, "")
        End Function

        ''' <summary>Nombre único de un control del formulario que termina en el sufijo dado (p. ej. "bus_tarifas$drpListado").</summary>
        Friend Function f_str_nombreControl(ByVal p_str_html As String, ByVal p_str_sufijo As String) As String
            Dim l_obj_m As Match = Regex.Match(p_str_html, "name=""([^""]*" & Regex.Escape(p_str_sufijo) & ")""")
            Assert.True(l_obj_m.Success, "no está el control " & p_str_sufijo)
            Return l_obj_m.Groups(1).Value
        End Function

        ''' <summary>
        ''' Elige un registro en una búsqueda avanzada: con pocas filas es una lista que hace postback al cambiar (se elige
        ''' p_str_valor); con más de las que caben en la lista (cfg_maxRegistrosAutocomplete) es una ventana de búsqueda, que
        ''' elige el registro cuando el texto p_str_texto, en el primer filtro, lo encuentra solo a él.
        ''' </summary>
        Friend Function f_str_elegir(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_html As String, ByVal p_str_busqueda As String, ByVal p_str_valor As String,
                                     ByVal p_str_texto As String, Optional ByVal p_dic_otros As Dictionary(Of String, String) = Nothing) As String
            Dim l_dic As New Dictionary(Of String, String)
            If p_dic_otros IsNot Nothing Then
                For Each l_par In p_dic_otros
                    l_dic(l_par.Key) = l_par.Value
                Next
            End If
            If Regex.IsMatch(p_str_html, "name=""[^""]*" & Regex.Escape(p_str_busqueda & "$drpListado") & """") Then
                Dim l_str_lista As String = f_str_nombreControl(p_str_html, p_str_busqueda & "$drpListado")
                l_dic("__EVENTTARGET") = l_str_lista
                l_dic("__EVENTARGUMENT") = ""
                l_dic(l_str_lista) = p_str_valor
            Else
                ' primer filtro de la ventana de búsqueda (el campo principal de la tabla) y su botón buscar
                Dim l_str_boton As String = f_str_nombreControl(p_str_html, p_str_busqueda & "$imb_buscar")
                l_dic(f_str_nombreControl(p_str_html, p_str_busqueda & "$grd_buscar$ctl02$txt_buscar")) = p_str_texto
                l_dic(l_str_boton & ".x") = "2"
                l_dic(l_str_boton & ".y") = "2"
            End If
            Return f_str_enviar(p_obj, p_str_ruta, p_str_html, l_dic)
        End Function

        ''' <summary>
        ''' Como ClienteSitio.f_str_post (campos ocultos de la página más los dados, con las cookies del cliente), con el
        ''' cuerpo codificado a mano: FormUrlEncodedContent no acepta valores de más de 65519 caracteres y el ViewState de
        ''' las pantallas con grillas los pasa.
        ''' </summary>
        Friend Function f_str_enviar(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_html As String, ByVal p_dic_campos As Dictionary(Of String, String)) As String
            Dim l_sbd As New System.Text.StringBuilder()
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*type=""hidden""[^>]*>", RegexOptions.IgnoreCase)
                Dim l_str_nombre As String = f_str_atributo(l_obj_m.Value, "name")
                If l_str_nombre <> "" AndAlso Not p_dic_campos.ContainsKey(l_str_nombre) Then
                    l_sbd.Append(If(l_sbd.Length > 0, "&", "")).Append(WebUtility.UrlEncode(l_str_nombre)).Append("=").Append(WebUtility.UrlEncode(WebUtility.HtmlDecode(f_str_atributo(l_obj_m.Value, "value"))))
                End If
            Next
            For Each l_par In p_dic_campos
                l_sbd.Append(If(l_sbd.Length > 0, "&", "")).Append(WebUtility.UrlEncode(l_par.Key)).Append("=").Append(WebUtility.UrlEncode(If(l_par.Value, "")))
            Next
            Dim l_obj_manejador As New HttpClientHandler() With {.CookieContainer = p_obj.a_obj_cookies, .AllowAutoRedirect = True}
            Using l_obj_http As New HttpClient(l_obj_manejador)
                l_obj_http.Timeout = TimeSpan.FromMinutes(3)
                l_obj_http.DefaultRequestHeaders.TryAddWithoutValidation("User-Agent", "Mozilla/5.0 (X11; Linux x86_64) pruebas-sitio")
                Dim l_obj_resp As HttpResponseMessage = l_obj_http.PostAsync(ClienteSitio.SITIO & p_str_ruta, New StringContent(l_sbd.ToString(), System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result
                p_obj.a_int_estado = CInt(l_obj_resp.StatusCode)
                p_obj.a_str_urlFinal = l_obj_resp.RequestMessage.RequestUri.AbsoluteUri
                Return l_obj_resp.Content.ReadAsStringAsync().Result
            End Using
        End Function

        ''' <summary>Cliente del sitio con la sesión del administrador abierta (ticket.aspx).</summary>
        Friend Function f_obj_clienteAdmin() As ClienteSitio
            Dim l_obj As New ClienteSitio()
            Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
            Return l_obj
        End Function
    End Module

    ''' <summary>
    ''' Equipos, catálogo, contratos (H) e informes y exportaciones (I) por HTTP contra el sitio de pruebas.
    ''' </summary>
    Public Class PruebasEquiposReportes

        ''' <summary>La exportación que abre el botón de la página tras buscar un tercero devuelve un libro xlsx con esa fila y sin
        ''' las demás; la misma con un filtro y unas columnas que el programa no emitió no los aplica (todas las filas).</summary>
        <Fact>
        Public Sub ExportarDatos_DevuelveXlsxConLasFilasDelFiltro()
            Const RUTA As String = "/forms/ter/ter_tercero.aspx", BUSCAR As String = "ctl00$cph_barraHerramientas$imbBuscar"
            Dim l_str_nombre As String = f_str_unico("TerceroExp")
            Dim l_str_otro As String = f_str_unico("TerceroOtro")
            Dim l_int_id As Integer = f_int_insertar("ter_tercero", "tercero", l_str_nombre, "esCliente", 1)
            f_int_insertar("ter_tercero", "tercero", l_str_otro, "esCliente", 1)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = maestros.FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BUSCAR)
                l_str_html = maestros.FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, BUSCAR, New Dictionary(Of String, String) From {{"ctl00$cph_general$ter_tercero$txt_tercero", l_str_nombre}})
                Dim l_str_exportar As String = Regex.Match(WebUtility.HtmlDecode(l_str_html), "exportarDatos\.aspx\?tbl=ter_tercero&f=[^']+").Value
                For Each l_str_ruta As String In {l_str_exportar, "exportarDatos.aspx?tbl=ter_tercero&c=id&f=id=" & l_int_id}
                    Dim l_obj_resp As HttpResponseMessage = f_obj_respuesta(l_obj, "/forms/general/" & l_str_ruta, False)
                    Assert.Equal(HttpStatusCode.OK, l_obj_resp.StatusCode)
                    Dim l_str_hojas As String = f_str_textoXlsx(l_obj_resp.Content.ReadAsByteArrayAsync().Result)
                    Assert.Contains(l_str_nombre, l_str_hojas)
                    Assert.Equal(l_str_ruta <> l_str_exportar, l_str_hojas.Contains(l_str_otro))
                Next
            End Using
        End Sub

        ''' <summary>
        ''' exportarReporte redirige al sitio de informes de urlSAMMReportes con la misma ruta y consulta,
        ''' más ssn (la sesión cifrada). El sitio de informes no está en esta máquina: solo se mira a dónde va.
        ''' </summary>
        <Fact>
        Public Sub ExportarReporte_RedirigeAlSitioDeInformesDeLaConfiguracion()
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_obj_resp As HttpResponseMessage = f_obj_respuesta(l_obj, "/forms/rep/exportarReporte.aspx?r=7&id=12", False)

                Assert.Equal(HttpStatusCode.Redirect, l_obj_resp.StatusCode)
                Dim l_str_destino As String = l_obj_resp.Headers.Location.ToString()
                Dim l_str_base As String = f_str_ajuste("urlSAMMReportes").TrimEnd("/"c)
                Assert.StartsWith(l_str_base & "/forms/rep/exportarReporte.aspx?r=7&id=12&ssn=", l_str_destino)
                Assert.Matches("ssn=[0-9A-F]{32,}$", l_str_destino)
            End Using
        End Sub

        ''' <summary>El visor de indicadores manda al navegador (location.href) al mismo sitio de informes.</summary>
        <Fact>
        Public Sub VisorIndicadores_LlevaAlSitioDeInformes()
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/rep/rep_indicador.aspx?r=5")

                Dim l_str_base As String = f_str_ajuste("urlSAMMReportes").TrimEnd("/"c)
                Assert.Matches("location\.href ='" & Regex.Escape(l_str_base & "/forms/rep/rep_indicador.aspx?r=5&ssn=") & "[0-9A-F]+'", l_str_html)
            End Using
        End Sub

        ''' <summary>Un token que no es de ninguna sesión no abre sesión ni lleva al informe: responde equipo, OT y técnico (0).</summary>
        <Fact>
        Public Sub InformeHojaVida_TokenDesconocido_NoAbreSesion()
            Using l_obj As New ClienteSitio()
                Dim l_str As String = l_obj.f_str_get("/servicios/equ/informehv.aspx?token=" & f_str_unico("nadie") & "&pwd=admin&idot=0")

                Assert.Equal("/servicios/equ/informehv.aspx", l_obj.f_str_rutaFinal())
                Assert.StartsWith("0,0,0", l_str)
                Assert.Equal("", l_obj.f_str_cookieAutenticacion())
            End Using
        End Sub

        ''' <summary>
        ''' En el calendario de disponibilidad, al elegir el equipo se listan sus eventos del día, y al eliminar uno
        ''' queda inactivo.
        ''' </summary>
        <Fact>
        Public Sub Evento_ElegirEquipoListaElEventoDelDiaYEliminarloLoInactiva()
            s_normalizarPadres()
            Dim l_str_equipo As String = f_str_unico("EquipoDis")
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo", l_str_equipo, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_str_evento As String = f_str_unico("Parada")
            Dim l_int_evento As Integer = f_int_insertar("dis_evento", "id_equipo", l_int_equipo, "evento", l_str_evento, "notas", "", "id_motivoEvento", 0,
                                                         "fechaHoraInicio_ff", Now.Date.AddHours(10), "duracion_hh", Now.Date.AddHours(11))
            Const RUTA As String = "/forms/dis/evento.aspx"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                ' la hora de inicio pasa a la del estado, y la duración y el fin se calculan uno del otro (js/Disponible/evento.js)
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_html, "asignarHora", "calcularFechaFinDesdeDuracion", "calcularDuracionDesdeFechaFin"))
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_equipo", CStr(l_int_equipo), l_str_equipo, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_evento), l_obj.a_str_urlFinal)

                Dim l_str_eliminar As String = f_str_nombreControl(l_str_html, "$bti_eliminar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_eliminar & ".x", "2"}, {l_str_eliminar & ".y", "2"}}))
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
            End Using

            Assert.Equal(0, CInt(f_obj_escalar("SELECT active FROM dis_evento WHERE id = @p0", l_int_evento)))
        End Sub

        ''' <summary>
        ''' Con el evento elegido, el historial de estados lista sus dos filas y el botón de una la quita (inactiva)
        ''' y la saca de la lista.
        ''' </summary>
        <Fact>
        Public Sub Evento_HistorialDeEstados_EliminarQuitaEsaFila()
            Dim l_str_equipo As String = f_str_unico("EquipoHis")
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo", l_str_equipo, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_int_evento As Integer = f_int_insertar("dis_evento", "id_equipo", l_int_equipo, "evento", f_str_unico("Parada"), "notas", "", "id_motivoEvento", 0,
                                                         "fechaHoraInicio_ff", Now.Date.AddHours(8), "duracion_hh", Now.Date.AddHours(12))
            Dim l_strV_obs As String() = {f_str_unico("Espera"), f_str_unico("Reparando")}
            f_int_insertar("dis_evento_estadoEvento", "id_evento", l_int_evento, "fechaHoraRegistro_fh", Now.Date.AddHours(8), "evento_estadoEvento", l_strV_obs(0), "afectaCliente", 0, "id_sistema", 0)
            f_int_insertar("dis_evento_estadoEvento", "id_evento", l_int_evento, "fechaHoraRegistro_fh", Now.Date.AddHours(9), "evento_estadoEvento", l_strV_obs(1), "afectaCliente", 0, "id_sistema", 0)
            Const RUTA As String = "/forms/dis/evento.aspx"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_equipo", CStr(l_int_equipo), l_str_equipo, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                ' clic en la fila del evento (Select$0 de grd_evento) y en el botón del historial
                Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$grd_evento)&#39;,&#39;(Select\$0)&#39;\)")
                Assert.True(l_obj_m.Success, "la fila del evento no se elige")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", l_obj_m.Groups(2).Value}}))
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "$bti_historicoEstatus")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}}))
                Assert.Contains(l_strV_obs(0), l_str_html)
                Assert.Contains(l_strV_obs(1), l_str_html)

                l_str_boton = f_str_nombreControl(l_str_html, "grd_historico$ctl02$imb_eliminar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}}))
                Assert.DoesNotContain(l_strV_obs(0), l_str_html)
                Assert.Contains(l_strV_obs(1), l_str_html)
            End Using

            Assert.Equal("0,1", CStr(f_obj_escalar("SELECT group_concat(active ORDER BY id) FROM dis_evento_estadoEvento WHERE id_evento = @p0", l_int_evento)))
        End Sub

        ''' <summary>
        ''' Regla del cruce: un evento nuevo del equipo se cruza con otro que no es falla si empieza antes de que el otro
        ''' termine (o el otro no tiene fin); uno que empieza justo cuando el otro termina no se cruza.
        ''' </summary>
        <Fact>
        Public Sub Evento_CruceConOtroEventoDelEquipo()
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo", f_str_unico("EquipoCruce"), "id_equipo", 0)
            Dim l_dat_dia As Date = Now.Date.AddDays(-3)
            f_int_insertar("dis_evento", "id_equipo", l_int_equipo, "evento", "existente", "id_motivoEvento", 0, "fechaHoraInicio_ff", l_dat_dia.AddHours(10), "duracion_hh", l_dat_dia.AddHours(12))

            Dim l_obj_nuevo As New capadatos.samm_datos.dis_evento(0, 1)
            l_obj_nuevo.a_int_id_equipo = l_int_equipo
            l_obj_nuevo.a_dat_fechaHoraInicio_ff = l_dat_dia.AddHours(11)
            l_obj_nuevo.a_dat_duracion_hh = l_dat_dia.AddHours(13)
            Assert.Equal("cruceNoDisponibilidad", samm_logica.Produccion.f_str_CruceEvento(l_obj_nuevo, "01"))

            l_obj_nuevo.a_dat_fechaHoraInicio_ff = l_dat_dia.AddHours(12)
            Assert.Equal("", samm_logica.Produccion.f_str_CruceEvento(l_obj_nuevo, "01"))
        End Sub

        ''' <summary>
        ''' Guardar queda fuera de las filas que la pantalla oculta: la de taxonomía del evento (sin taxonomía, como en la
        ''' semilla), donde Nuevo y Guardar crean el evento del equipo, y la del equipo padre de un equipo abierto cuyo modelo no es
        ''' del subtipo 11.
        ''' </summary>
        <Fact>
        Public Sub EventoYEquipo_GuardarFueraDeLasFilasQueOcultan()
            s_normalizarPadres()
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloFila"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo fila", "manejaHorometro", 0)
            Dim l_str_equipo As String = f_str_unico("EquipoFila")
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", l_str_equipo, "horometroActual", 0, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_str_evento As String = f_str_unico("Parada")
            Const RUTA As String = "/forms/dis/dis_evento.aspx", FORM As String = "ctl00$cph_general$dis_evento$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{"ctl00$cph_barraHerramientas$imbNuevo.x", "2"}, {"ctl00$cph_barraHerramientas$imbNuevo.y", "2"}}))
                Assert.True(ClienteSitio.f_bol_visible(l_str_html, "ctl00_cph_general_dis_evento_imbGuardar"), "Guardar oculto en el evento nuevo")
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_equipo", CStr(l_int_equipo), l_str_equipo, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {FORM & "txt_evento", l_str_evento}, {FORM & "fec_fechaHoraInicio_ff$txt_fecha", Format(Today, "dd/MM/yyyy")}, {FORM & "fec_fechaHoraInicio_ff$txt_hora", "08:00"},
                    {FORM & "rbl_tipoEvento", "0"}, {FORM & "rbl_afectaCliente", "0"}, {FORM & "imbGuardar.x", "2"}, {FORM & "imbGuardar.y", "2"}}))
                Assert.Equal(l_int_equipo, CInt(f_obj_escalar("SELECT id_equipo FROM dis_evento WHERE evento = @p0", l_str_evento)))

                l_str_html = l_obj.f_str_get("/forms/equ/equ_equipo.aspx?id=" & l_int_equipo)
                Assert.True(ClienteSitio.f_bol_visible(l_str_html, "ctl00_cph_general_equ_equipo_imbGuardar"), "Guardar oculto en el equipo")
            End Using
        End Sub

        ''' <summary>
        ''' El registro de horómetros filtrado por familia lista el equipo de un modelo con horómetro, y al guardar la
        ''' lectura del día de hoy queda su traza y la lectura actual del equipo.
        ''' </summary>
        <Fact>
        Public Sub Horometros_GuardarLecturaDelDia_ActualizaElEquipo()
            s_ejecutar("UPDATE gen_familia SET active = 0 WHERE uid = 'prueba' AND familia LIKE 'FamiliaHor-%'")
            s_normalizarPadres()
            Dim l_str_familia As String = f_str_unico("FamiliaHor")
            Dim l_int_familia As Integer = f_int_insertar("gen_familia", "familia", l_str_familia, "familia_codigo", l_str_familia, "id_familia", 0)
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloHor"), "id_familia", l_int_familia, "id_tipoCatalogo", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo horómetro", "manejaHorometro", 1)
            Dim l_str_equipo As String = f_str_unico("EquipoHor")
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", l_str_equipo, "horometroActual", 100, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Const RUTA As String = "/forms/equ/horometros.aspx"
            Dim l_str_dia As String = {"domingo", "lunes", "martes", "miercoles", "jueves", "viernes", "sabado"}(Now.DayOfWeek)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_familia", CStr(l_int_familia), l_str_familia, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_filtro As String = f_str_nombreControl(l_str_html, "$bti_filtro")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_filtro & ".x", "2"}, {l_str_filtro & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_equipo), l_obj.a_str_urlFinal)

                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "$bti_guardar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "$ctl02$txt_" & l_str_dia), "150"}, {l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")))
            End Using

            Assert.Equal(150.0, CDbl(f_obj_escalar("SELECT horometroActual FROM equ_equipo WHERE id = @p0", l_int_equipo)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_trazabilidad WHERE active = 1 AND id_equipo = @p0 AND horometro = 150", l_int_equipo)))
        End Sub

        ''' <summary>
        ''' Con dos equipos de la familia, uno con la lectura de hoy mal escrita (dos separadores decimales) y otro bien, al
        ''' guardar queda la lectura buena en su equipo; la otra no se guarda.
        ''' </summary>
        <Fact>
        Public Sub Horometros_UnaLecturaMalEscrita_GuardaLaOtra()
            s_ejecutar("UPDATE gen_familia SET active = 0 WHERE uid = 'prueba' AND familia LIKE 'FamiliaHor-%'")
            s_normalizarPadres()
            Dim l_str_familia As String = f_str_unico("FamiliaHor")
            Dim l_int_familia As Integer = f_int_insertar("gen_familia", "familia", l_str_familia, "familia_codigo", l_str_familia, "id_familia", 0)
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloHor"), "id_familia", l_int_familia, "id_tipoCatalogo", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo horómetro", "manejaHorometro", 1)
            Dim l_intV_equipos(1) As Integer
            For l_int_i As Integer = 0 To 1
                l_intV_equipos(l_int_i) = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("EquipoHor"), "horometroActual", 100, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Next
            Const RUTA As String = "/forms/equ/horometros.aspx"
            Dim l_str_dia As String = {"domingo", "lunes", "martes", "miercoles", "jueves", "viernes", "sabado"}(Now.DayOfWeek)

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_familia", CStr(l_int_familia), l_str_familia, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_filtro As String = f_str_nombreControl(l_str_html, "$bti_filtro")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_filtro & ".x", "2"}, {l_str_filtro & ".y", "2"}}))

                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "$bti_guardar")
                f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "$ctl02$txt_" & l_str_dia), "1,,5"}, {f_str_nombreControl(l_str_html, "$ctl03$txt_" & l_str_dia), "150"},
                    {l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
            End Using

            Assert.Equal(250.0, CDbl(f_obj_escalar("SELECT SUM(horometroActual) FROM equ_equipo WHERE id IN (@p0, @p1)", l_intV_equipos(0), l_intV_equipos(1))))
        End Sub

        ''' <summary>
        ''' La ruta de informe por código (SOAP, info_sammWeb.asmx): un código existente responde "link|" y la ruta; uno que
        ''' no existe responde el error con el código.
        ''' </summary>
        <Fact>
        Public Sub RutaInforme_PorCodigo_LinkOError()
            Dim l_str_codigo As String = f_str_unico("RC")
            f_int_insertar("rep_reporte", "reporte", "Informe SOAP", "reporte_codigo", l_str_codigo)

            Assert.StartsWith("link|", f_str_rutaInforme("{""reporte_codigo"":""" & l_str_codigo & """,""campoReporte"":[]}"))
            Assert.Equal("error|No existe el reporte_codigo: NOEXISTE-" & l_str_codigo, f_str_rutaInforme("{""reporte_codigo"":""NOEXISTE-" & l_str_codigo & """,""campoReporte"":[]}"))
        End Sub

        ''' <summary>
        ''' Regla: un campo del informe de tipo 4 (registro de una tabla) busca el valor por el código de la tabla; si no lo
        ''' encuentra responde el error que nombra valor y campo.
        ''' </summary>
        <Fact>
        Public Sub RutaInforme_CampoDeTablaSinValor_DaError()
            Dim l_str_codigo As String = f_str_unico("RT")
            Dim l_int_reporte As Integer = f_int_insertar("rep_reporte", "reporte", "Informe tercero", "reporte_codigo", l_str_codigo)
            f_int_insertar("rep_campoReporte", "id_reporte", l_int_reporte, "campoReporte", "tercero", "tabla", "ter_tercero", "id_tipoCampoReporte", 4)
            Dim l_str_nit As String = f_str_unico("T")
            f_int_insertar("ter_tercero", "tercero", "Tercero informe", "tercero_codigo", l_str_nit)

            Assert.StartsWith("link|", f_str_rutaInforme("{""reporte_codigo"":""" & l_str_codigo & """,""campoReporte"":[{""campo"":""tercero"",""valor"":""" & l_str_nit & """}]}"))
            Assert.Equal("error|No se encontro el valor X" & l_str_nit & " para el campo tercero",
                         f_str_rutaInforme("{""reporte_codigo"":""" & l_str_codigo & """,""campoReporte"":[{""campo"":""tercero"",""valor"":""X" & l_str_nit & """}]}"))
        End Sub

        ''' <summary>
        ''' En la definición de informes se busca por nombre (botón buscar, que pasa el formulario a búsqueda, y buscar con
        ''' el nombre escrito): la grilla lista el informe con ese nombre y no otro. Los informes van sin funcionalidad como los
        ''' guarda la pantalla (id_funcionalidad 0).
        ''' </summary>
        <Fact>
        Public Sub DefinicionInformes_BuscarPorNombreListaElInforme()
            Dim l_str_nombre As String = f_str_unico("InformeDef")
            Dim l_int_informe As Integer = f_int_insertar("rep_reporte", "reporte", l_str_nombre, "reporte_codigo", l_str_nombre, "id_funcionalidad", 0)
            Dim l_int_otro As Integer = f_int_insertar("rep_reporte", "reporte", f_str_unico("OtroDef"), "reporte_codigo", f_str_unico("OD"), "id_funcionalidad", 0)
            Const RUTA As String = "/forms/rep/rep_reporte.aspx"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_str_buscar As String = f_str_nombreControl(l_str_html, "$imbBuscar")
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, New Dictionary(Of String, String) From {{l_str_buscar & ".x", "2"}, {l_str_buscar & ".y", "2"}})
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "rep_reporte$txt_reporte"), l_str_nombre}, {l_str_buscar & ".x", "2"}, {l_str_buscar & ".y", "2"}}))

                Dim l_lst_ids As New List(Of String)
                For Each l_obj_m As Match In Regex.Matches(l_str_html, "griPrincipal_grvLista_ctl\d+_lblId"">(\d+)<")
                    l_lst_ids.Add(l_obj_m.Groups(1).Value)
                Next
                Assert.Contains(CStr(l_int_informe), l_lst_ids)
                Assert.DoesNotContain(CStr(l_int_otro), l_lst_ids)
            End Using
        End Sub

        ''' <summary>
        ''' Las pestañas de la definición de un informe (campos, indicadores, opciones, orígenes de datos) listan sus filas; elegir
        ''' la segunda y Editar abre su ventana con ese registro (cada fila lleva su id en lbl_id).
        ''' </summary>
        <Theory>
        <InlineData("campoReporte")>
        <InlineData("indicador")>
        <InlineData("opcionReporte")>
        <InlineData("origenDato")>
        Public Sub DefinicionInformes_PestanaElegirFilaYEditar_AbreEseRegistro(ByVal p_str_entidad As String)
            Dim l_int_informe As Integer = f_int_insertar("rep_reporte", "reporte", f_str_unico("InformePest"), "reporte_codigo", f_str_unico("IP"), "id_funcionalidad", 0)
            Dim l_str_segundo As String = f_str_unico("Segundo")
            f_int_insertar("rep_" & p_str_entidad, "id_reporte", l_int_informe, p_str_entidad, f_str_unico("Primero"))
            f_int_insertar("rep_" & p_str_entidad, "id_reporte", l_int_informe, p_str_entidad, l_str_segundo)
            Dim l_str_ruta As String = "/forms/rep/rep_reporte.aspx?id=" & l_int_informe

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                ' la pestaña, y en su grilla la fila 1 (Select$1)
                For Each l_str_evento As String() In {New String() {"\$lnk_inc_" & p_str_entidad, ""}, New String() {"\$inc_" & p_str_entidad & "\$gri_[a-z]+", "Select$1"}}
                    Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*" & l_str_evento(0) & ")&#39;")
                    Assert.True(l_obj_m.Success, "sin " & l_str_evento(0))
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                        {"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", l_str_evento(1)}}))
                Next
                Dim l_str_editar As String = f_str_nombreControl(l_str_html, "inc_" & p_str_entidad & "$bti_editar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_editar & ".x", "2"}, {l_str_editar & ".y", "2"}}))

                Assert.Equal(l_str_segundo, f_dic_campos(l_str_html, New Dictionary(Of String, String))(f_str_nombreControl(l_str_html, "$txt_" & p_str_entidad)))
            End Using
        End Sub

        ''' <summary>La ventana del procedimiento de un origen de datos no ejecuta un texto que no crea ni cambia ese procedimiento.</summary>
        <Fact>
        Public Sub DefinicionInformes_ProcedimientoDelOrigen_RechazaOtroTexto()
            Dim l_int_informe As Integer = f_int_insertar("rep_reporte", "reporte", f_str_unico("InformeSP"), "reporte_codigo", f_str_unico("IS"), "id_funcionalidad", 0)
            f_int_insertar("rep_origenDato", "id_reporte", l_int_informe, "origenDato", f_str_unico("origenSP").Replace("-", ""))
            Dim l_str_ruta As String = "/forms/rep/rep_reporte.aspx?id=" & l_int_informe
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                For Each l_str_evento As String() In {New String() {"\$lnk_inc_origenDato", ""}, New String() {"\$inc_origenDato\$gri_[a-z]+", "Select$0"}}
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                        {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*" & l_str_evento(0) & ")&#39;").Groups(1).Value}, {"__EVENTARGUMENT", l_str_evento(1)}}))
                Next
                For Each l_str_boton As String In {"inc_origenDato$bti_EditarSP", "$bti_guardar"}
                    Dim l_dic As New Dictionary(Of String, String) From {{f_str_nombreControl(l_str_html, l_str_boton) & ".x", "2"}, {f_str_nombreControl(l_str_html, l_str_boton) & ".y", "2"}}
                    If l_str_boton = "$bti_guardar" Then l_dic(f_str_nombreControl(l_str_html, "$txt_origenDato")) = "select 1"
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, l_dic))
                Next
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "SP_invalido")))
            End Using
        End Sub

        ''' <summary>Modelo de equipo con un atributo variable numérico (mínimo 1, máximo 2) y una característica de lista de dos opciones,
        ''' marcados en su pestaña de atributos; devuelve la página del modelo con esa pestaña abierta y los ids (modelo, variable,
        ''' característica, segunda opción).</summary>
        Private Function f_str_abrirAtributosModelo(ByVal p_obj As ClienteSitio, ByRef p_intV_ids() As Integer) As String
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", "", "catalogo_codigo", f_str_unico("MOD"), "id_tipoCatalogo", 0, "precioVenta", 0, "id_impuesto", 0,
                                                         "id_subTipoCatalogo", 0, "tiempoConsecucion", 0, "id_familia", 0, "esNacional", 0, "bloquearCostear", 0, "id_unidad", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", f_str_unico("Modelo"), "manejaHorometro", 0, "garantiaMeses", 0, "garantiaHoras", 0, "id_marca", 0)
            Dim l_int_seccion As Integer = f_int_insertar("cat_seccionAtributo", "seccionAtributo", f_str_unico("Sección"), "id_usoSeccionAtributo", 1)
            Dim l_int_variable As Integer = f_int_insertar("cat_atributo", "atributo", f_str_unico("Temperatura"), "id_tipoAtributo", 2, "esVariable", 1, "id_seccionAtributo", l_int_seccion)
            Dim l_int_lista As Integer = f_int_insertar("cat_atributo", "atributo", f_str_unico("Color"), "id_tipoAtributo", 4, "esVariable", 0, "id_seccionAtributo", l_int_seccion)
            f_int_insertar("equ_opcionAtributo", "id_atributo", l_int_lista, "opcionAtributo", "Rojo", "orden", 1)
            Dim l_int_opcion As Integer = f_int_insertar("equ_opcionAtributo", "id_atributo", l_int_lista, "opcionAtributo", "Azul", "orden", 2)
            f_int_insertar("cat_catalogo.equipo_atributo", "id_catalogo.equipo", l_int_modelo, "id_atributo", l_int_variable, "valorMinimo", 1, "ValorMaximo", 2)
            f_int_insertar("cat_catalogo.equipo_atributo", "id_catalogo.equipo", l_int_modelo, "id_atributo", l_int_lista, "orden", 1)
            p_intV_ids = {l_int_modelo, l_int_variable, l_int_lista, l_int_opcion}
            Dim l_str_ruta As String = "/forms/cat/cat_catalogo_equipo.aspx?id=" & l_int_modelo
            Dim l_str_html As String = p_obj.f_str_get(l_str_ruta)
            Return f_str_enviar(p_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_atributosModelo)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}}))
        End Function

        ''' <summary>La pestaña Plan de mantenimiento del modelo abre con su buscador de tareas; las dos tareas marcadas quedan en el plan.</summary>
        <Fact>
        Public Sub ModeloEquipo_PlanMantenimiento_AgregaLasTareasMarcadas()
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", "", "catalogo_codigo", f_str_unico("MOD"), "id_tipoCatalogo", 0, "precioVenta", 0, "id_impuesto", 0,
                                                         "id_subTipoCatalogo", 0, "tiempoConsecucion", 0, "id_familia", 0, "esNacional", 0, "bloquearCostear", 0, "id_unidad", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", f_str_unico("Modelo"), "manejaHorometro", 0, "garantiaMeses", 0, "garantiaHoras", 0, "id_marca", 0)
            Dim l_str_tarea As String = f_str_unico("Cambio")
            Dim l_lst_tareas As New List(Of Integer)
            For Each l_str_parte As String In {"aceite", "filtros"}
                Dim l_int_tarea As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_tarea & " " & l_str_parte, "catalogo_codigo", f_str_unico("TAR"), "id_tipoCatalogo", 0, "precioVenta", 0,
                                                            "id_impuesto", 0, "id_subTipoCatalogo", 0, "tiempoConsecucion", 0, "id_familia", 0, "esNacional", 0, "bloquearCostear", 0, "id_unidad", 0)
                s_insertarConId("cat_catalogo.tempario", l_int_tarea, "catalogo.tempario", l_str_tarea & " " & l_str_parte, "duracionEstimada", 1, "esCiclico", 1, "periodoDias", 90,
                                "periodoHoras", 0, "detieneEquipos", 0, "horasDetencion", 0, "facturaTodo", 0, "porcgarantia", 0, "porcTropicalizacion", 0)
                l_lst_tareas.Add(l_int_tarea)
            Next
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_ruta As String = "/forms/cat/cat_catalogo_equipo.aspx?id=" & l_int_modelo
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_planMantenimiento)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}}))
                Dim l_str_buscador As String = f_str_nombreControl(l_str_html, "bumTemparios$bti_busqueda").Replace("bti_busqueda", "")
                l_str_html = documentos.ModDocumentos.f_str_buscarYMarcar(l_obj, l_str_ruta, l_str_html, l_str_buscador, l_str_tarea, l_lst_tareas)
                ' el buscador ya no ofrece las tareas que quedaron en el plan
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, documentos.ModDocumentos.f_dic_boton(l_str_buscador & "bti_busqueda"))
                Dim l_dic_buscar As Dictionary(Of String, String) = documentos.ModDocumentos.f_dic_boton(l_str_buscador & "imb_buscar")
                l_dic_buscar(l_str_buscador & "grd_buscar$ctl02$txt_buscar") = l_str_tarea
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic_buscar)
                Assert.All(l_lst_tareas, Sub(p_int) Assert.DoesNotMatch("grd_busquedaMultiple_ctl\d+_lbl_id"">" & p_int & "<", l_str_html))
            End Using
            Assert.Equal(2L, CLng(f_obj_escalar("SELECT COUNT(*) FROM `cat_catalogo.equipo_catalogo.tempario` WHERE active = 1 AND `id_catalogo.equipo` = @p0 AND `id_catalogo.tempario` IN (@p1, @p2)",
                                                l_int_modelo, l_lst_tareas(0), l_lst_tareas(1))))
        End Sub

        ''' <summary>Pulsa un botón de la página del modelo (de su pestaña de atributos o de la ventana que abre) con los campos dados.</summary>
        Private Function f_str_pulsar(ByVal p_obj As ClienteSitio, ByVal p_int_modelo As Integer, ByVal p_str_html As String, ByVal p_str_boton As String,
                                      ByVal p_dic As Dictionary(Of String, String)) As String
            Dim l_str_boton As String = f_str_nombreControl(p_str_html, p_str_boton)
            p_dic(l_str_boton & ".x") = "2" : p_dic(l_str_boton & ".y") = "2"
            Return f_str_enviar(p_obj, "/forms/cat/cat_catalogo_equipo.aspx?id=" & p_int_modelo, p_str_html, f_dic_campos(p_str_html, p_dic))
        End Function

        ''' <summary>
        ''' En la pestaña de atributos del modelo, Configurar (que guarda antes el árbol marcado sin perder lo configurado) lista
        ''' las variables con su mínimo y máximo; los escritos y el bloqueo del cierre de la OT quedan guardados al aceptar.
        ''' </summary>
        <Fact>
        Public Sub ModeloEquipo_ConfigurarAtributos_GuardaMinimoMaximoYBloqueo()
            Dim l_intV_ids() As Integer = Nothing
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_abrirAtributosModelo(l_obj, l_intV_ids)
                l_str_html = f_str_pulsar(l_obj, l_intV_ids(0), l_str_html, "$bti_configurarAtributos", New Dictionary(Of String, String))
                Dim l_str_minimo As String = f_str_nombreControl(l_str_html, "$ctl02$txt_valorMinimo")
                Assert.Equal("1", f_dic_campos(l_str_html, New Dictionary(Of String, String))(l_str_minimo))
                f_str_pulsar(l_obj, l_intV_ids(0), l_str_html, "pop_configuracionAtributos.ascx$bti_aceptar", New Dictionary(Of String, String) From {
                    {l_str_minimo, "10"}, {f_str_nombreControl(l_str_html, "$ctl02$txt_valorMaximo"), "90"}, {f_str_nombreControl(l_str_html, "$ctl02$chb_cierreot"), "on"}})
            End Using
            Assert.Equal("10|90|1", CStr(f_obj_escalar("SELECT CONCAT(valorMinimo, '|', ValorMaximo, '|', bloquearCierreOT) FROM `cat_catalogo.equipo_atributo` WHERE active = 1 AND `id_catalogo.equipo` = @p0 AND id_atributo = @p1",
                                                       l_intV_ids(0), l_intV_ids(1))))
        End Sub

        ''' <summary>Los valores por defecto del modelo listan sus características; la opción elegida en la lista queda como su valor.</summary>
        <Fact>
        Public Sub ModeloEquipo_ValoresPorDefecto_GuardaLaOpcionElegida()
            Dim l_intV_ids() As Integer = Nothing
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_abrirAtributosModelo(l_obj, l_intV_ids)
                l_str_html = f_str_pulsar(l_obj, l_intV_ids(0), l_str_html, "$bti_valoresDefecto", New Dictionary(Of String, String))
                f_str_pulsar(l_obj, l_intV_ids(0), l_str_html, "pop_valoresDefectoAtributos.ascx$bti_aceptar", New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "$ctl02$drpValor"), CStr(l_intV_ids(3))}})
            End Using
            Assert.Equal(CStr(l_intV_ids(3)), CStr(f_obj_escalar("SELECT `catalogo.equipo_atributo` FROM `cat_catalogo.equipo_atributo` WHERE active = 1 AND `id_catalogo.equipo` = @p0 AND id_atributo = @p1",
                                                                 l_intV_ids(0), l_intV_ids(2))))
        End Sub

        ''' <summary>
        ''' El editor del detalle de un tempario lista el ítem del tempario en su grilla; al escribir en su fila la cantidad
        ''' estándar y el orden y aceptar, quedan guardados en cat_detalleTempario.
        ''' </summary>
        <Fact>
        Public Sub DetalleTempario_GuardarCantidadYOrdenDeLaFila()
            Dim l_int_tempario As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("Tempario"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.tempario", l_int_tempario, "catalogo.tempario", "Tempario")
            Dim l_str_item As String = f_str_unico("RepuestoTmp")
            Dim l_int_item As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_item, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            Dim l_int_detalle As Integer = f_int_insertar("cat_detalleTempario", "id_catalogo.tempario", l_int_tempario, "id_catalogo", l_int_item, "detalleTempario", l_str_item,
                                                          "cantidadEstandar", 1, "cantidadTropicalizada", 0, "orden", 1, "id_Sistema", 0, "id_pruebaCheckList", 0, "id_detalleTempario_padre", 0)
            Dim l_str_ruta As String = "/forms/cat/detalleTempario.aspx?ct=" & l_int_tempario

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_item), l_obj.a_str_urlFinal)
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$btiAceptar")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grvLista$ctl02$txtCantidadFabricante"), "4"}, {f_str_nombreControl(l_str_html, "grvLista$ctl02$txtOrden"), "2"},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.Equal("/forms/cat/detalleTempario.aspx", l_obj.f_str_rutaFinal())
            End Using

            Assert.Equal(4.0, CDbl(f_obj_escalar("SELECT cantidadEstandar FROM cat_detalleTempario WHERE id = @p0", l_int_detalle)))
            Assert.Equal(2, CInt(f_obj_escalar("SELECT orden FROM cat_detalleTempario WHERE id = @p0", l_int_detalle)))
        End Sub

        ''' <summary>
        ''' Quitar marcados: la fila de soporte (cargo) de una actividad del tempario, marcada y quitada, queda inactiva; la
        ''' actividad y el detalle de otro tempario cuyo id es el del soporte siguen activos.
        ''' </summary>
        <Fact>
        Public Sub DetalleTempario_QuitarSoporteMarcado_InactivaElSoporte()
            Dim l_int_tempario As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("Tempario"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.tempario", l_int_tempario, "catalogo.tempario", "Tempario")
            Dim l_int_subtipo As Integer = f_int_insertar("cat_subTipoCatalogo", "subtipoCatalogo", f_str_unico("SubAct"), "id_tipoCatalogo", 3)
            Dim l_str_item As String = f_str_unico("ActividadTmp")
            Dim l_int_item As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_item, "id_tipoCatalogo", 3, "id_familia", 0, "id_subTipoCatalogo", l_int_subtipo)
            Dim l_int_detalle As Integer = f_int_insertar("cat_detalleTempario", "id_catalogo.tempario", l_int_tempario, "id_catalogo", l_int_item, "detalleTempario", l_str_item,
                                                          "cantidadEstandar", 1, "cantidadTropicalizada", 0, "orden", 1, "id_Sistema", 0, "id_pruebaCheckList", 0, "id_detalleTempario_padre", 0)
            Dim l_str_cargo As String = f_str_unico("Cargo")
            Dim l_int_soporte As Integer = f_int_insertar("cat_soporteActividad", "id_detalleTempario", l_int_detalle, "id_cargo", f_int_insertar("seg_cargo", "cargo", l_str_cargo), "duracion", 2)
            ' un detalle de otro tempario con el id del soporte
            Dim l_int_otro As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("Tempario"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            If CInt(f_obj_escalar("SELECT COUNT(*) FROM cat_detalleTempario WHERE id = @p0", l_int_soporte)) = 0 Then
                s_insertarConId("cat_detalleTempario", l_int_soporte, "id_catalogo.tempario", l_int_otro, "id_catalogo", l_int_item, "detalleTempario", "otro", "orden", 1, "id_Sistema", 0, "id_detalleTempario_padre", 0)
            End If
            Dim l_bol_otroActivo As Boolean = CBool(f_obj_escalar("SELECT active FROM cat_detalleTempario WHERE id = @p0", l_int_soporte))
            Dim l_str_ruta As String = "/forms/cat/detalleTempario.aspx?ct=" & l_int_tempario

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_fila As String = Regex.Match(l_str_html, "name=""([^""]*grvLista\$ctl\d+\$)chb_habilitar""(?:(?!</tr>).)*" & Regex.Escape(l_str_cargo), RegexOptions.Singleline).Groups(1).Value
                Assert.NotEqual("", l_str_fila)
                Dim l_str_quitar As String = f_str_nombreControl(l_str_html, "$btnEliminar")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {l_str_fila & "chb_habilitar", "on"}, {l_str_quitar & ".x", "2"}, {l_str_quitar & ".y", "2"}})
                Assert.Equal("/forms/cat/detalleTempario.aspx", l_obj.f_str_rutaFinal())
            End Using

            Assert.False(CBool(f_obj_escalar("SELECT active FROM cat_soporteActividad WHERE id = @p0", l_int_soporte)))
            Assert.True(CBool(f_obj_escalar("SELECT active FROM cat_detalleTempario WHERE id = @p0", l_int_detalle)))
            Assert.Equal(l_bol_otroActivo, CBool(f_obj_escalar("SELECT active FROM cat_detalleTempario WHERE id = @p0", l_int_soporte)))
        End Sub

        ''' <summary>
        ''' En contratos, con el contrato elegido, el botón de la barra que abre la ventana de renovar (fila de gui_funcionalidad
        ''' del formulario cnt_contrato, 91_pestanas.sql) pide la fecha fin nueva; al aceptar queda en el contrato.
        ''' </summary>
        <Fact>
        Public Sub Contrato_RenovarDesdeLaBarra_CambiaLaFechaFin()
            Dim l_int_contrato As Integer = f_int_crearContrato()

            Dim l_str_mensaje As String = f_str_renovar(l_int_contrato, Today.AddDays(40))

            Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str_mensaje)
            Assert.Equal(Today.AddDays(40), CDate(f_obj_escalar("SELECT fechaFin_ff FROM cnt_contrato WHERE id = @p0", l_int_contrato)).Date)
        End Sub

        ''' <summary>Regla: la fecha fin nueva debe ser futura (y posterior al inicio); con una fecha pasada se avisa y el contrato no cambia.</summary>
        <Fact>
        Public Sub Contrato_RenovarConFechaPasada_AvisaYNoCambia()
            Dim l_int_contrato As Integer = f_int_crearContrato()

            Dim l_str_mensaje As String = f_str_renovar(l_int_contrato, Today.AddDays(-5))

            Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "fechaInvalida"), l_str_mensaje)
            Assert.Equal(Today.AddDays(10), CDate(f_obj_escalar("SELECT fechaFin_ff FROM cnt_contrato WHERE id = @p0", l_int_contrato)).Date)
        End Sub

        ''' <summary>El botón Tiempo de respuesta de la barra del contrato abre su ventana, que guarda el tiempo límite del contrato.</summary>
        <Fact>
        Public Sub Contrato_TiempoDeRespuesta_GuardaElTiempoDelContrato()
            Dim l_int_contrato As Integer = f_int_crearContrato()
            Dim l_str_ruta As String = "/forms/cnt/cnt_contrato.aspx?id=" & l_int_contrato
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "barraHerramientas$imb_tiempoRespuesta")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}})
                Dim l_str_guardar As String = f_str_nombreControl(l_str_html, "pop_tiempoRespuesta.ascx$bti_guardar")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "pop_tiempoRespuesta.ascx$txt_tiempo"), "24"}, {l_str_guardar & ".x", "2"}, {l_str_guardar & ".y", "2"}}))
            End Using
            Assert.Equal(24, CInt(f_obj_escalar("SELECT tiempoLimite FROM cnt_tiempoRespuesta WHERE id_contrato = @p0", l_int_contrato)))
        End Sub

        ''' <summary>
        ''' El contrato se crea en su página, como lo hace el usuario: Nuevo, nombre, código, el cliente elegido en
        ''' su búsqueda y las fechas; Guardar deja el contrato con esos datos.
        ''' </summary>
        <Fact>
        Public Sub Contrato_NuevoYGuardar_CreaElContrato()
            Dim l_str_cliente As String = f_str_unico("ClienteNC")
            Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", l_str_cliente, "esCliente", 1, "id_zona", 0)
            Dim l_str_codigo As String = f_str_unico("CT")
            Const RUTA As String = "/forms/cnt/cnt_contrato.aspx", FORM As String = "ctl00$cph_general$cnt_contrato$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{"ctl00$cph_barraHerramientas$imbNuevo.x", "2"}, {"ctl00$cph_barraHerramientas$imbNuevo.y", "2"}}))
                l_str_html = f_str_elegir(l_obj, RUTA, l_str_html, "bus_tercero", CStr(l_int_cliente), l_str_cliente, f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                f_str_enviar(l_obj, RUTA, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {FORM & "txt_contrato", "Contrato " & l_str_codigo}, {FORM & "txt_contrato_codigo", l_str_codigo},
                    {FORM & "fec_fechaInicio_ff$txt_fecha", Format(Today, "dd/MM/yyyy")}, {FORM & "fec_fechaFin_ff$txt_fecha", Format(Today.AddDays(365), "dd/MM/yyyy")},
                    {FORM & "imbGuardar.x", "2"}, {FORM & "imbGuardar.y", "2"}}))
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
            End Using
            Assert.Equal(l_int_cliente, CInt(f_obj_escalar("SELECT id_tercero FROM cnt_contrato WHERE active = 1 AND contrato_codigo = @p0", l_str_codigo)))
            Assert.Equal(Today.AddDays(365), CDate(f_obj_escalar("SELECT fechaFin_ff FROM cnt_contrato WHERE contrato_codigo = @p0", l_str_codigo)).Date)
        End Sub

        ''' <summary>Contrato de prueba iniciado hace 30 días que termina en 10.</summary>
        Private Shared Function f_int_crearContrato() As Integer
            Return f_int_insertar("cnt_contrato", "contrato", f_str_unico("Contrato"), "contrato_codigo", f_str_unico("CT"), "id_tercero", 0,
                                  "fechaInicio_ff", Today.AddDays(-30), "fechaFin_ff", Today.AddDays(10))
        End Function

        ''' <summary>
        ''' En cnt_contrato.aspx con el contrato elegido, abre la ventana de renovar con el botón de la barra, escribe la fecha fin
        ''' nueva y acepta. Devuelve el mensaje de la ventana.
        ''' </summary>
        Private Shared Function f_str_renovar(ByVal p_int_contrato As Integer, ByVal p_dat_fin As Date) As String
            Dim l_str_ruta As String = "/forms/cnt/cnt_contrato.aspx?id=" & p_int_contrato
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_boton As String = f_str_nombreControl(l_str_html, "barraHerramientas$imb_renovarContrato")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}})
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "pop_renovarContrato.ascx$bti_aceptar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "pop_renovarContrato.ascx$fec_fecha$txt_fecha"), p_dat_fin.ToString("dd/MM/yyyy")},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.Equal("/forms/cnt/cnt_contrato.aspx", l_obj.f_str_rutaFinal())
                Dim l_obj_m As Match = Regex.Match(l_str_html, "pop_renovarContrato\.ascx_lbl_mensaje""[^>]*>([^<]*)<")
                Return If(l_obj_m.Success, WebUtility.HtmlDecode(l_obj_m.Groups(1).Value), "")
            End Using
        End Function

        ''' <summary>
        ''' En la hoja de vida del equipo (por id), la pestaña de movimientos con un rango de fechas lista los clientes y
        ''' sucursales por los que pasó el equipo según su trazabilidad.
        ''' </summary>
        <Fact>
        Public Sub HojaVida_MovimientosListaLosClientesDelEquipo()
            s_normalizarPadres()
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloHV"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo hoja de vida", "manejaHorometro", 1)
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("EquipoHV"), "horometroActual", 0, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_lst_clientes As New List(Of String)
            For l_int_i As Integer = 1 To 2
                Dim l_str_cliente As String = f_str_unico("ClienteHV")
                Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", l_str_cliente, "esCliente", 1)
                Dim l_int_sucursal As Integer = f_int_insertar("ter_sucursal", "id_tercero", l_int_cliente, "sucursal", f_str_unico("SucursalHV"), "id_sucursal", 0, "id_zona", 0)
                f_int_insertar("equ_trazabilidad", "id_equipo", l_int_equipo, "id_tercero", l_int_cliente, "id_sucursal", l_int_sucursal, "fecha_ff", Today.AddDays(-4 + l_int_i),
                               "horometro", 10 * l_int_i, "trazabilidad", "Traslado", "id_tipoTrazabilidad", 1)
                l_lst_clientes.Add(l_str_cliente)
            Next
            ' un movimiento sin lectura de horómetro (horometro NULL) no rompe la comparación de las lecturas
            f_int_insertar("equ_trazabilidad", "id_equipo", l_int_equipo, "id_tercero", 0, "id_sucursal", 0, "fecha_ff", Today.AddDays(-1), "trazabilidad", "Sin lectura", "id_tipoTrazabilidad", 1)
            Dim l_str_ruta As String = "/forms/equ/hojavida.aspx?id=" & l_int_equipo & "&t=e&n=4"

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$bti_aceptar_mov")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "fec_fechaIni_mov$txt_fecha"), Today.AddDays(-10).ToString("dd/MM/yyyy")},
                    {f_str_nombreControl(l_str_html, "fec_fechaFin_mov$txt_fecha"), Today.AddDays(1).ToString("dd/MM/yyyy")},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))

                Assert.Equal("/forms/equ/hojavida.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_lst_clientes(0)))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_lst_clientes(1)))
            End Using
        End Sub

        ''' <summary>
        ''' En la hoja de vida del tercero (t=t), la pestaña de documentos con el tipo Salida y sin fechas lista las salidas
        ''' del cliente abiertas, con el enlace a su página.
        ''' </summary>
        <Fact>
        Public Sub HojaVida_DocumentosDelTercero_ListaSusSalidas()
            Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", f_str_unico("ClienteHVD"), "esCliente", 1)
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "id_tipoDocumento", 6, "estadoTipoDocumento", f_str_unico("Abierta"), "estadoTipoDocumento_codigo", "ABI", "orden", 1)
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "id_tipoDocumento", 6, "subtipoDocumento", f_str_unico("SalHV"), "prefijo", "SHV", "consecutivo", 1)
            Dim l_int_salida As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 6, "id_subtipoDocumento", l_int_subtipo, "id_estadoTipoDocumento", l_int_estado,
                                                         "id_tercero_cliente", l_int_cliente, "documento_numero", 1, "prefijo", "SHV", "fecha_fh", Now)
            s_insertarConId("doc_documento.salida", l_int_salida, "documento.salida", "Salida hoja de vida")
            Dim l_str_ruta As String = "/forms/equ/hojavida.aspx?t=t&id=" & l_int_cliente

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "bus_TipoDoc", "6", "Salida", f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$bti_aceptarDoc")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))

                Assert.Equal("/forms/equ/hojavida.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("doc_documento_salida.aspx?id=" & l_int_salida & """", l_str_html)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, "Salida hoja de vida"))
            End Using
        End Sub

        ''' <summary>
        ''' Equipo con contrato vigente: su página abre (la información del equipo lista el contrato con su tipo) y su pestaña
        ''' Contratos (inc_contratosEquipo) lista las visitas del contrato, cuyo proveedor sale de
        ''' la configuración del contrato por equipo y tempario (view_cnt_configContrato).
        ''' </summary>
        <Fact>
        Public Sub Equipo_PestanaContratos_ListaLasVisitasDelContrato()
            s_normalizarPadres()
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo", f_str_unico("EquipoCT"), "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_str_contrato As String = f_str_unico("Contrato")
            Dim l_int_contrato As Integer = f_int_insertar("cnt_contrato", "contrato", l_str_contrato, "id_tercero", 0, "fechaInicio_ff", Today.AddDays(-30), "fechaFin_ff", Today.AddDays(300))
            Dim l_int_contratoEquipo As Integer = f_int_insertar("cnt_contratoEquipo", "id_contrato", l_int_contrato, "id_equipo", l_int_equipo)
            For Each l_dat_visita As Date In {New Date(2027, 2, 3), New Date(2027, 3, 17)}
                f_int_insertar("cnt_visitaFija", "fecha_ff", l_dat_visita, "id_contratoEquipo", l_int_contratoEquipo, "id_documento.ot", 0, "id_catalogo.tempario", 0, "horometro", 0)
            Next
            f_int_insertar("cnt_configContrato", "id_contratoEquipo", l_int_contratoEquipo, "id_catalogo.tempario", 0, "id_tercero_proveedor", 0)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_ruta As String = "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("/forms/equ/equ_equipo.aspx", l_obj.f_str_rutaFinal())
                Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_contratosEquipo)&#39;")
                Assert.True(l_obj_m.Success, "sin la pestaña de contratos")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})

                Assert.Equal("/forms/equ/equ_equipo.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains(l_str_contrato, l_str_html)
                Assert.Contains("03/02/2027", l_str_html)
                Assert.Contains("17/03/2027", l_str_html)
            End Using
        End Sub

        ''' <summary>
        ''' Las pestañas del equipo (91_pestanas.sql) abren sobre un equipo con dos filas de cada una: datos y variables de su
        ''' modelo, componentes, contactos, lecturas de horómetro (que son también sus movimientos entre dos sucursales),
        ''' overhauls y el resumen de sus trazas.
        ''' </summary>
        <Fact>
        Public Sub Equipo_Pestanas_MuestranLasFilasDelEquipo()
            s_normalizarPadres()
            Dim l_str As String = f_str_unico("PE")
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", "Modelo " & l_str, "id_tipoCatalogo", 1, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo " & l_str, "manejaHorometro", 1)
            Dim l_int_tercero As Integer = f_int_insertar("ter_tercero", "tercero", "Cliente " & l_str, "esCliente", 1, "id_zona", 0)
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", "Equipo " & l_str, "id_tercero", l_int_tercero, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            For l_int_i As Integer = 1 To 2
                ' un dato (memo) y una variable (número) del modelo, con su valor en el equipo
                For l_int_variable As Integer = 0 To 1
                    Dim l_int_atributo As Integer = f_int_insertar("cat_atributo", "atributo", If(l_int_variable = 0, "Dato", "Variable") & l_int_i & l_str, "id_tipoAtributo", 6 - 4 * l_int_variable, "esVariable", l_int_variable, "id_seccionAtributo", 0)
                    f_int_insertar("cat_catalogo.equipo_atributo", "id_atributo", l_int_atributo, "id_catalogo.equipo", l_int_modelo, "orden", l_int_i)
                    f_int_insertar("equ_equipoAtributo", "equipoAtributo", "7" & l_int_i & l_int_variable & "3", "id_atributo", l_int_atributo, "id_equipo", l_int_equipo, "fecha_ff", Today)
                Next
                f_int_insertar("equ_equipo", "equipo", "Componente" & l_int_i & l_str, "id_equipo", l_int_equipo, "id_estadoEquipo", 0, "id_zona", 0)
                f_int_insertar("ter_contacto_equipo", "id_equipo", l_int_equipo, "id_contacto", f_int_insertar("ter_contacto", "contacto", "Contacto" & l_int_i & l_str, "id_tercero", l_int_tercero, "id_usuario", 0))
                Dim l_int_sucursal As Integer = f_int_insertar("ter_sucursal", "sucursal", "Sucursal" & l_int_i & l_str, "id_tercero", l_int_tercero, "id_estadoTercero", 1, "id_zona", 0, "id_sucursal", 0)
                f_int_insertar("equ_trazabilidad", "id_equipo", l_int_equipo, "id_tipoTrazabilidad", 5, "horometro", 3000 + l_int_i, "fecha_ff", Today.AddDays(l_int_i - 5), "id_sucursal", l_int_sucursal, "id_equipo_padre", 0)
                f_int_insertar("equ_cicloHorometro", "id_equipo", l_int_equipo, "nciclo", l_int_i, "horometroinicial", 0, "horometrofinal", 4000 + l_int_i, "reparacionMayor", 1, "reiniciarHorometro", 0, "afectarProyeccion", 0)
            Next
            ' una lectura eliminada (inactiva) no se lista
            s_ejecutar("UPDATE equ_trazabilidad SET active = 0 WHERE id = @p0", f_int_insertar("equ_trazabilidad", "id_equipo", l_int_equipo, "id_tipoTrazabilidad", 5, "horometro", 3009, "fecha_ff", Today, "id_equipo_padre", 0))
            ' la segunda lectura es de un documento: su fila lleva el bocadillo del documento (y por eso no se elimina)
            Dim l_int_documento As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 4, "prefijo", "TR" & l_str, "documento_numero", 7, "fecha_fh", Now)
            s_ejecutar("UPDATE equ_trazabilidad SET id_documento = @p0 WHERE id_equipo = @p1 AND horometro = 3002", l_int_documento, l_int_equipo)
            Dim l_dic As New Dictionary(Of String, String()) From {{"inc_horometroEquipo", {">3001<", ">3002<"}}, {"inc_overhallsEquipo", {">4001<", ">4002<"}},
                                                                    {"inc_resumenEquipo", {">trazabilidad</td><td>2<"}}}
            For Each l_str_par As String In {"inc_datosEquipo|Dato", "inc_variablesEquipo|Variable", "inc_subequipos|Componente", "contactoEquipo|Contacto", "inc_movimientos|Sucursal"}
                l_dic(l_str_par.Split("|"c)(0)) = {l_str_par.Split("|"c)(1) & "1" & l_str, l_str_par.Split("|"c)(1) & "2" & l_str}
            Next
            l_dic("inc_datosEquipo") = l_dic("inc_datosEquipo").Concat({"7103", "7203"}).ToArray()
            l_dic("inc_variablesEquipo") = l_dic("inc_variablesEquipo").Concat({">7113<", ">7213<"}).ToArray()

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_ruta As String = "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                For Each l_par In l_dic
                    Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_" & l_par.Key & ")&#39;")
                    Assert.True(l_obj_m.Success, "sin la pestaña " & l_par.Key)
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                    Assert.Matches("Tabs_lnk_" & l_par.Key & """ class=""[^""]*lnk_tab_seleccionado", l_str_html)
                    For Each l_str_fila As String In l_par.Value
                        Assert.True(l_str_html.Contains(l_str_fila), l_par.Key & " sin " & l_str_fila)
                    Next
                    If l_par.Key = "inc_horometroEquipo" Then
                        Assert.DoesNotContain(">3009<", l_str_html)
                        Assert.Matches("s_mostrarBocadillo\(event,[^""]*TR" & l_str & "-7", l_str_html)
                    End If
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Pestaña de overhauls del equipo: sin elegir reiniciar ni reparación mayor aceptar pide diligenciar y no guarda; con
        ''' solo reiniciar elegido (reparación y proyección sin elegir) guarda el overhaul y el ciclo nuevo.
        ''' </summary>
        <Fact>
        Public Sub Equipo_OverhaulSoloConReiniciar_GuardaElCiclo()
            s_normalizarPadres()
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloOvh"), "id_tipoCatalogo", 1, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo overhaul", "manejaHorometro", 1)
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("EquipoOvh"), "horometroActual", 100, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
            Dim l_str_ruta As String = "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_overhallsEquipo)&#39;")
                Assert.True(l_obj_m.Success, "sin la pestaña de overhauls")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "$btiAceptar")
                Dim l_dic As New Dictionary(Of String, String) From {{f_str_nombreControl(l_str_html, "$txtNuevoHorometro"), "500"}, {f_str_nombreControl(l_str_html, "$txtHorometroInicial"), "0"},
                    {f_str_nombreControl(l_str_html, "fecFecha$txt_fecha"), Today.AddDays(-1).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)}, {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}
                Dim l_str_reiniciar As String = l_str_aceptar.Replace("btiAceptar", "rbl_reiniciar")
                Dim l_str_respuesta As String = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, l_dic))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_respuesta, ClienteSitio.f_str_textoRecurso("res_mensajes", "debeDiligenciar")), l_obj.a_str_urlFinal)
                Assert.Equal(0, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_cicloHorometro WHERE id_equipo = @p0", l_int_equipo)))
                l_dic(l_str_reiniciar) = "1"
                l_str_respuesta = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, l_dic))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_respuesta, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)
            End Using
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_cicloHorometro WHERE id_equipo = @p0 AND reiniciarHorometro = 1 AND reparacionMayor = 0", l_int_equipo)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_overhall WHERE id_equipo = @p0", l_int_equipo)))
        End Sub

        ''' <summary>
        ''' En equipos, con el equipo elegido, el enlace del estado (lkb_estadoEquipo, que se arma en la información del
        ''' equipo) abre la ventana de cambio de estado; al elegir otro estado y aceptar, el equipo queda en ese estado y su
        ''' traza registra el cambio.
        ''' </summary>
        <Fact>
        Public Sub Equipo_CambiarEstadoDesdeLaVentana_GuardaElEstado()
            s_normalizarPadres()
            ' la información del equipo lee de dónde tomar la foto (0: de la carpeta del registro); la semilla no trae el ajuste
            If CInt(f_obj_escalar("SELECT COUNT(*) FROM gen_config WHERE active = 1 AND config = 'tomaFotoEnBD' AND modulo = 'general'")) = 0 Then
                f_int_insertar("gen_config", "config", "tomaFotoEnBD", "modulo", "general", "config_codigo", "tomaFotoEnBD", "valor", "0", "descripcion", "Foto del registro: 0 de su carpeta")
            End If
            Dim l_int_operativo As Integer = f_int_insertar("equ_estadoEquipo", "estadoEquipo", f_str_unico("Operativo"), "activo", 1, "estadoEquipo_codigo", f_str_unico("OP"))
            Dim l_int_taller As Integer = f_int_insertar("equ_estadoEquipo", "estadoEquipo", f_str_unico("Taller"), "activo", 1, "estadoEquipo_codigo", f_str_unico("TA"))
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloEst"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo estado", "manejaHorometro", 0)
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", f_str_unico("EquipoEst"), "horometroActual", 0, "id_equipo", 0,
                                                         "id_estadoEquipo", l_int_operativo, "id_zona", 0)
            Dim l_str_ruta As String = "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "lkb_estadoEquipo"}, {"__EVENTARGUMENT", ""}})
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "pop_estadoEquipo.ascx$bus_estadoEquipo", CStr(l_int_taller),
                                          CStr(f_obj_escalar("SELECT estadoEquipo FROM equ_estadoEquipo WHERE id = @p0", l_int_taller)), f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "pop_estadoEquipo.ascx$bti_aceptar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")), l_obj.a_str_urlFinal)
            End Using

            Assert.Equal(l_int_taller, CInt(f_obj_escalar("SELECT id_estadoEquipo FROM equ_equipo WHERE id = @p0", l_int_equipo)))
            Assert.Equal(1, CInt(f_obj_escalar("SELECT COUNT(*) FROM equ_trazabilidad WHERE active = 1 AND id_equipo = @p0", l_int_equipo)))
        End Sub

        ''' <summary>
        ''' El botón Prestar de la barra del préstamo solicitado abre la ventana con cada herramienta y su horómetro; al
        ''' elegir la sucursal del cliente, escribir la lectura y aceptar, el préstamo queda prestado y las herramientas en la
        ''' sucursal. En la pestaña Herramientas, la primera se elige y se devuelve a otra sucursal con su lectura y la fecha de
        ''' hoy (sin lectura avisa y no la devuelve): vuelve allí con esa lectura y el préstamo sigue prestado mientras la otra
        ''' no vuelva.
        ''' </summary>
        <Fact>
        Public Sub Prestamo_PrestarYDevolverUnaHerramienta_LasMueveYElPrestamoSiguePrestado()
            s_normalizarPadres()
            Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("ModeloPre"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", "Modelo préstamo", "manejaHorometro", 1)
            Dim l_int_cliente As Integer = f_int_insertar("ter_tercero", "tercero", f_str_unico("ClientePre"), "esCliente", 1, "id_zona", 0)
            Dim l_intV_sucursales(1) As Integer
            Dim l_strV_sucursales(1) As String
            For l_int_i As Integer = 0 To 1
                l_strV_sucursales(l_int_i) = f_str_unico("SedePre")
                l_intV_sucursales(l_int_i) = f_int_insertar("ter_sucursal", "id_tercero", l_int_cliente, "sucursal", l_strV_sucursales(l_int_i), "sucursal_codigo", l_strV_sucursales(l_int_i), "id_sucursal", 0, "id_zona", 0)
            Next
            Dim l_int_prestamo As Integer = f_int_insertar("equ_prestamo", "prestamo", f_str_unico("Prestamo"), "id_estadoPrestamo", 1, "fechaPrestamo_ff", Now.AddDays(-1), "fechaCompromiso_ff", Now.AddDays(5))
            Dim l_intV_equipos(1) As Integer
            For l_int_i As Integer = 0 To 1
                l_intV_equipos(l_int_i) = f_int_insertar("equ_equipo", "id_catalogo.equipo", l_int_modelo, "equipo", "Taladro " & l_int_i & f_str_unico(""), "horometroActual", 100, "id_equipo", 0,
                                                         "id_estadoEquipo", 0, "id_zona", 0, "id_tercero", 0, "id_sucursal", 0)
                f_int_insertar("equ_prestamo_equipo", "id_prestamo", l_int_prestamo, "id_equipo", l_intV_equipos(l_int_i))
            Next
            Dim l_str_ruta As String = "/forms/equ/equ_prestamo.aspx?id=" & l_int_prestamo

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_prestar As String = f_str_nombreControl(l_str_html, "$imb_prestar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_prestar & ".x", "2"}, {l_str_prestar & ".y", "2"}}))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "pop_prestar.ascx$bus_sucursal", CStr(l_intV_sucursales(0)), l_strV_sucursales(0), f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "pop_prestar.ascx$bti_aceptar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "pop_prestar.ascx$grd_horometro$ctl02$txt_horometro"), "120"}, {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.Equal(2, CInt(f_obj_escalar("SELECT id_estadoPrestamo FROM equ_prestamo WHERE id = @p0", l_int_prestamo)))

                ' devolución de la primera herramienta (fila 0 de la pestaña, ordenada por nombre)
                l_str_html = f_str_pestana(l_obj, l_str_ruta, "inc_herramientasPrestamo")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", Regex.Match(l_str_html, "([\w$]+\$gri_herramientas\$grvLista)&#39;,&#39;Select\$0").Groups(1).Value}, {"__EVENTARGUMENT", "Select$0"}}))
                Dim l_str_devolver As String = f_str_nombreControl(l_str_html, "inc_herramientasPrestamo$bti_devolver")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {{l_str_devolver & ".x", "2"}, {l_str_devolver & ".y", "2"}}))
                l_str_html = f_str_elegir(l_obj, l_str_ruta, l_str_html, "pop_devolver.ascx$bus_sucursal", CStr(l_intV_sucursales(1)), l_strV_sucursales(1), f_dic_campos(l_str_html, New Dictionary(Of String, String)))
                l_str_aceptar = f_str_nombreControl(l_str_html, "pop_devolver.ascx$bti_aceptar")
                ' sin lectura de horómetro avisa y no devuelve
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "pop_devolver.ascx$grd_horometro$ctl02$chb_habilitar"), "on"},
                    {f_str_nombreControl(l_str_html, "pop_devolver.ascx$grd_horometro$ctl02$txt_horometro"), ""},
                    {f_str_nombreControl(l_str_html, "pop_devolver.ascx$fec_fecha$txt_fecha"), Today.ToString("dd/MM/yyyy")},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "horometroInvalido")))
                Assert.Equal(l_intV_sucursales(0), CInt(f_obj_escalar("SELECT id_sucursal FROM equ_equipo WHERE id = @p0", l_intV_equipos(0))))
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "pop_devolver.ascx$grd_horometro$ctl02$chb_habilitar"), "on"},
                    {f_str_nombreControl(l_str_html, "pop_devolver.ascx$grd_horometro$ctl02$txt_horometro"), "130"},
                    {f_str_nombreControl(l_str_html, "pop_devolver.ascx$fec_fecha$txt_fecha"), Today.ToString("dd/MM/yyyy")},
                    {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.Equal("/forms/equ/equ_prestamo.aspx", l_obj.f_str_rutaFinal())
            End Using

            Assert.Equal(l_intV_sucursales(1), CInt(f_obj_escalar("SELECT id_sucursal FROM equ_equipo WHERE id = @p0", l_intV_equipos(0))))
            Assert.Equal(130.0, CDbl(f_obj_escalar("SELECT horometroActual FROM equ_equipo WHERE id = @p0", l_intV_equipos(0))))
            Assert.Equal(l_intV_sucursales(0), CInt(f_obj_escalar("SELECT id_sucursal FROM equ_equipo WHERE id = @p0", l_intV_equipos(1))))
            Assert.Equal(2, CInt(f_obj_escalar("SELECT id_estadoPrestamo FROM equ_prestamo WHERE id = @p0", l_int_prestamo)))
        End Sub

        ''' <summary>
        ''' Contrato con dos equipos, el primero con dos visitas manuales; devuelve el id del contrato y deja en p_intV_ids la
        ''' línea del primer equipo y sus visitas.
        ''' </summary>
        Private Function f_int_contratoConPestanas(ByRef p_intV_ids As Integer()) As Integer
            s_normalizarPadres()
            Dim l_int_contrato As Integer = f_int_insertar("cnt_contrato", "contrato", f_str_unico("Contrato"), "id_tercero", 0, "fechaInicio_ff", Today.AddDays(-30), "fechaFin_ff", Today.AddDays(300))
            Dim l_intV_lineas(1) As Integer
            For l_int_i As Integer = 0 To 1
                Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo", f_str_unico("EquipoCE"), "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0, "id_tercero", 0, "id_sucursal", 0)
                l_intV_lineas(l_int_i) = f_int_insertar("cnt_contratoEquipo", "id_contrato", l_int_contrato, "id_equipo", l_int_equipo, "precioVisita", 10, "precioServicio", 20, "id_contratodetallevisita", 0, "fecha_ff", Today)
            Next
            Dim l_lst As New List(Of Integer) From {l_intV_lineas(0)}
            For Each l_dat_visita As Date In {Today.AddDays(1), Today.AddDays(3)}
                l_lst.Add(f_int_insertar("cnt_visitaFija", "fecha_ff", l_dat_visita, "id_contratoEquipo", l_intV_lineas(0), "id_documento.ot", 0, "id_catalogo.tempario", 0, "horometro", 0, "esPorTrabajo", 0, "id_contratoDetalleVisita", 0))
            Next
            p_intV_ids = l_lst.ToArray()
            Return l_int_contrato
        End Function

        ''' <summary>Abre la página con el registro y pulsa la pestaña del control (postback de su enlace).</summary>
        Private Function f_str_pestana(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_control As String) As String
            Dim l_str_html As String = p_obj.f_str_get(p_str_ruta)
            Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_" & p_str_control & ")&#39;")
            Assert.True(l_obj_m.Success, "sin la pestaña " & p_str_control)
            Return f_str_enviar(p_obj, p_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
        End Function

        ''' <summary>
        ''' Pestaña de equipos del contrato: lista cada equipo con sus precios de visita y servicio, y al aceptar guarda el
        ''' precio escrito en la línea del equipo (la fila lleva su id).
        ''' </summary>
        <Fact>
        Public Sub Contrato_PestanaEquipos_GuardaElPrecioDeLaVisita()
            Dim l_intV_ids As Integer() = Nothing
            Dim l_str_ruta As String = "/forms/cnt/cnt_contrato.aspx?id=" & f_int_contratoConPestanas(l_intV_ids)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_pestana(l_obj, l_str_ruta, "inc_equipos")
                Assert.Equal(2, Regex.Matches(l_str_html, "\$grd_equipo\$ctl\d+\$txt_visita""").Count)
                Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "inc_equipos$bti_aceptar")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grd_equipo$ctl02$txt_visita"), "15"}, {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                Assert.Equal("/forms/cnt/cnt_contrato.aspx", l_obj.f_str_rutaFinal())
            End Using
            Assert.Equal(15.0, CDbl(f_obj_escalar("SELECT precioVisita FROM cnt_contratoEquipo WHERE id = @p0", l_intV_ids(0))))
        End Sub

        ''' <summary>
        ''' Pestaña de visitas del contrato: busca las visitas de la semana, elegir la primera (fila que lleva su id) habilita
        ''' eliminarla, y su ventana la elimina sin tocar la otra, que queda sola en la lista con horómetro 0 (no tiene OT; otro
        ''' equipo tiene una lectura sin documento).
        ''' </summary>
        <Fact>
        Public Sub Contrato_PestanaVisitas_EliminaLaVisitaElegida()
            Dim l_intV_ids As Integer() = Nothing
            Dim l_str_ruta As String = "/forms/cnt/cnt_contrato.aspx?id=" & f_int_contratoConPestanas(l_intV_ids)
            f_int_insertar("equ_trazabilidad", "id_equipo", f_int_insertar("equ_equipo", "equipo", f_str_unico("OtroCE")), "horometro", 777, "fecha_ff", Today, "id_documento", 0)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_pestana(l_obj, l_str_ruta, "inc_visitas")
                For Each l_str_boton As String In {"inc_visitas$bti_aceptar", "", "inc_visitas$bti_eliminar", "pop_eliminarVisita.ascx$bti_eliminar"}
                    Dim l_dic As Dictionary(Of String, String)
                    If l_str_boton = "" Then
                        l_dic = New Dictionary(Of String, String) From {{"__EVENTTARGET", Regex.Match(l_str_html, "&#39;([\w$]+\$grd_visitas)&#39;,&#39;Select\$0").Groups(1).Value}, {"__EVENTARGUMENT", "Select$0"}}
                    Else
                        Dim l_str_nombre As String = f_str_nombreControl(l_str_html, l_str_boton)
                        l_dic = New Dictionary(Of String, String) From {{l_str_nombre & ".x", "2"}, {l_str_nombre & ".y", "2"}}
                    End If
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, l_dic))
                    Assert.Equal("/forms/cnt/cnt_contrato.aspx", l_obj.f_str_rutaFinal())
                Next
                Assert.Equal({CStr(l_intV_ids(2))}, Regex.Matches(l_str_html, "_lbl_id""[^>]*>(\d+)</span></td><td>[^<]*</td><td>0</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
            End Using
            Assert.False(CBool(f_obj_escalar("SELECT active FROM cnt_visitaFija WHERE id = @p0", l_intV_ids(1))))
            Assert.True(CBool(f_obj_escalar("SELECT active FROM cnt_visitaFija WHERE id = @p0", l_intV_ids(2))))
        End Sub

        ''' <summary>
        ''' Pestañas del contrato con dos filas de cada clase: tipos de servicio, tiempos de respuesta, sucursales, repuestos y
        ''' pagos listan las del contrato (no la de un tiempo eliminado, inactivo); configuración muestra su tipo de servicio; en
        ''' sucursales, aceptar guarda el presupuesto escrito en la primera (la fila lleva su id).
        ''' </summary>
        <Fact>
        Public Sub Contrato_PestanasDelContrato_ListanSusFilas()
            s_normalizarPadres()
            Dim l_int_tercero As Integer = f_int_insertar("ter_tercero", "tercero", f_str_unico("ClienteCT"), "esCliente", 1, "id_zona", 0)
            Dim l_int_lista As Integer = f_int_insertar("cat_listaPrecio", "listaPrecio", f_str_unico("Lista"), "porcentajeDescuento", 0)
            Dim l_int_contrato As Integer = f_int_insertar("cnt_contrato", "contrato", f_str_unico("Contrato"), "id_tercero", l_int_tercero, "fechaInicio_ff", Today.AddDays(-30), "fechaFin_ff", Today.AddDays(300))
            Dim l_dic_filas As New Dictionary(Of String, List(Of String))
            Dim l_intV_sucursales(1) As Integer
            For Each l_str_control As String In {"inc_tiposServicio", "inc_tiemposRespuesta", "inc_sucursales", "inc_repuestos", "inc_pagos"}
                l_dic_filas(l_str_control) = New List(Of String)
                For l_int_i As Integer = 0 To 1
                    Dim l_str_nombre As String = f_str_unico(l_str_control.Substring(4))
                    l_dic_filas(l_str_control).Add(l_str_nombre)
                    Select Case l_str_control
                        Case "inc_tiposServicio"
                            f_int_insertar("cnt_contrato_tipoServicio", "id_contrato", l_int_contrato, "id_listaprecio", l_int_lista,
                                           "id_tiposervicio", f_int_insertar("gen_tipoServicio", "tipoServicio", l_str_nombre, "tieneGarantia", 0, "diasGarantia", 0))
                        Case "inc_tiemposRespuesta"
                            f_int_insertar("cnt_tiempoRespuesta", "id_contrato", l_int_contrato, "tiempoLimite", 4, "id_estrategiaPrioridad", 0,
                                           "id_prioridadDocumento", f_int_insertar("doc_prioridadDocumento", "prioridadDocumento", l_str_nombre, "id_tipoDocumento", 2))
                        Case "inc_sucursales"
                            l_intV_sucursales(l_int_i) = f_int_insertar("cnt_contrato_sucursal", "id_contrato", l_int_contrato, "precioVisita", 5, "precioServicio", 6, "presupuesto", "100",
                                                                 "id_sucursal", f_int_insertar("ter_sucursal", "id_tercero", l_int_tercero, "sucursal", l_str_nombre, "id_sucursal", 0, "id_zona", 0))
                        Case "inc_repuestos"
                            f_int_insertar("cnt_contrato_catalogo", "id_contrato", l_int_contrato, "incluida", 3, "consumida", 1, "saldo", 2, "precioventa", 9, "notas", "",
                                           "id_catalogo", f_int_insertar("cat_catalogo", "catalogo", l_str_nombre, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0))
                        Case Else
                            f_int_insertar("cnt_pagosContrato", "id_contrato", l_int_contrato, "pagosContrato", l_str_nombre, "valor", 100, "fecha_ff", Today)
                    End Select
                Next
            Next
            Dim l_str_eliminado As String = f_str_unico("Eliminado")
            s_ejecutar("UPDATE cnt_tiempoRespuesta SET active = 0 WHERE id = @p0", f_int_insertar("cnt_tiempoRespuesta", "id_contrato", l_int_contrato, "tiempoLimite", 8, "id_estrategiaPrioridad", 0,
                       "id_prioridadDocumento", f_int_insertar("doc_prioridadDocumento", "prioridadDocumento", l_str_eliminado, "id_tipoDocumento", 2)))
            s_ejecutar("UPDATE cnt_contrato SET id_tipoServicio = (SELECT id FROM gen_tipoServicio WHERE tipoServicio = @p0) WHERE id = @p1", l_dic_filas("inc_tiposServicio")(0), l_int_contrato)
            Dim l_str_ruta As String = "/forms/cnt/cnt_contrato.aspx?id=" & l_int_contrato

            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                For Each l_par As KeyValuePair(Of String, List(Of String)) In l_dic_filas
                    Dim l_str_html As String = f_str_pestana(l_obj, l_str_ruta, l_par.Key)
                    Assert.All(l_par.Value, Sub(p_str) Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, p_str), l_par.Key & ": " & p_str))
                    Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_eliminado), l_par.Key)
                    If l_par.Key = "inc_sucursales" Then
                        Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, "inc_sucursales$bti_aceptar")
                        f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                            {f_str_nombreControl(l_str_html, "grd_sucursal$ctl02$txt_presupuesto"), "2500"}, {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                        Assert.Equal("/forms/cnt/cnt_contrato.aspx", l_obj.f_str_rutaFinal())
                    End If
                Next
                Dim l_str_configuracion As String = f_str_pestana(l_obj, l_str_ruta, "inc_configuracion")
                Assert.Matches("<option selected=""selected"" value=""" & f_obj_escalar("SELECT id_tipoServicio FROM cnt_contrato WHERE id = @p0", l_int_contrato).ToString() & """>", l_str_configuracion)
            End Using
            Assert.Equal("2500", CStr(f_obj_escalar("SELECT presupuesto FROM cnt_contrato_sucursal WHERE id = @p0", l_intV_sucursales(0))))
        End Sub

        ''' <summary>Pestaña de familias de la falla: marca las dos familias de la falla y deja sin marcar otra.</summary>
        <Fact>
        Public Sub Falla_PestanaFamilias_MarcaLasFamiliasDeLaFalla()
            s_normalizarPadres()
            Dim l_int_falla As Integer = f_int_insertar("equ_falla", "falla", f_str_unico("Falla"), "id_falla", 0, "id_tipoFalla", 0)
            Dim l_strV_familias As String() = {f_str_unico("Motores"), f_str_unico("Frenos"), f_str_unico("Luces")}
            For l_int_i As Integer = 0 To 2
                Dim l_int_familia As Integer = f_int_insertar("gen_familia", "familia", l_strV_familias(l_int_i), "familia_codigo", l_strV_familias(l_int_i), "id_familia", 0)
                If l_int_i < 2 Then f_int_insertar("equ_familia_falla", "id_falla", l_int_falla, "id_familia", l_int_familia)
            Next
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_pestana(l_obj, "/forms/equ/equ_falla.aspx?id=" & l_int_falla, "inc_familiasFalla")
                For l_int_i As Integer = 0 To 2
                    Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_strV_familias(l_int_i)), l_strV_familias(l_int_i))
                    Assert.Equal(l_int_i < 2, Regex.IsMatch(l_str_html, "checked=""checked""[^>]*>\s*<span[^>]*>" & l_strV_familias(l_int_i) & "<"))
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Pestañas de la campaña: modelos lista los dos modelos de su tempario; atendidos, los dos equipos con orden de trabajo
        ''' de la campaña; pendientes, los dos que aún no la tienen.
        ''' </summary>
        <Fact>
        Public Sub Campana_PestanasAtendidosPendientesYModelos_ListanSusFilas()
            Dim l_int_tempario As Integer = f_int_insertar("cat_catalogo", "catalogo", f_str_unico("Tempario"), "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
            s_insertarConId("cat_catalogo.tempario", l_int_tempario, "catalogo.tempario", "Tempario campaña")
            Dim l_int_campana As Integer = f_int_insertar("equ_campana", "campana", f_str_unico("Campana"), "id_catalogo.tempario", l_int_tempario, "activo", 1, "id_tercero", 0,
                                                          "fechaInicio_ff", Today, "fechafin_ff", Today.AddDays(30))
            Dim l_dic_filas As New Dictionary(Of String, List(Of String)) From {{"inc_modelosCampana", New List(Of String)}, {"inc_atendidosCampana", New List(Of String)}, {"inc_pendientesCampana", New List(Of String)}}
            For l_int_i As Integer = 0 To 1
                Dim l_str_modelo As String = f_str_unico("Modelo")
                Dim l_int_modelo As Integer = f_int_insertar("cat_catalogo", "catalogo", l_str_modelo, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
                s_insertarConId("cat_catalogo.equipo", l_int_modelo, "catalogo.equipo", l_str_modelo, "manejaHorometro", 0)
                f_int_insertar("cat_catalogo.equipo_catalogo.tempario", "id_catalogo.equipo", l_int_modelo, "id_catalogo.tempario", l_int_tempario)
                l_dic_filas("inc_modelosCampana").Add(l_str_modelo)
                For Each l_str_pestana As String In {"inc_atendidosCampana", "inc_pendientesCampana"}
                    Dim l_str_equipo As String = f_str_unico("Equipo")
                    Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo", l_str_equipo, "id_catalogo.equipo", l_int_modelo, "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
                    l_dic_filas(l_str_pestana).Add(l_str_equipo)
                    If l_str_pestana = "inc_atendidosCampana" Then
                        Dim l_int_ot As Integer = f_int_insertar("doc_documento", "id_tipoDocumento", 2)
                        s_insertarConId("doc_documento.ot", l_int_ot, "id_equipo", l_int_equipo)
                        f_int_insertar("equ_campana_documento.OT", "id_campana", l_int_campana, "id_documento.ot", l_int_ot)
                    End If
                Next
            Next
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                For Each l_par As KeyValuePair(Of String, List(Of String)) In l_dic_filas
                    Dim l_str_html As String = f_str_pestana(l_obj, "/forms/equ/equ_campana.aspx?id=" & l_int_campana, l_par.Key)
                    Assert.All(l_par.Value, Sub(p_str) Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, p_str), l_par.Key & ": " & p_str))
                Next
            End Using
        End Sub

        ''' <summary>Pestaña de detalle del gasto: lista sus dos líneas y no la eliminada (inactiva).</summary>
        <Fact>
        Public Sub Gasto_PestanaDetalle_ListaLasLineasDelGasto()
            Dim l_int_gasto As Integer = f_int_insertar("gas_gasto", "gasto", f_str_unico("Viaje"), "fecha_ff", Today, "valor", 500, "id_estadoTipoDocumento", 0, "id_tipogasto", 0, "id_usuario_solicitante", 1)
            Dim l_strV_lineas As String() = {f_str_unico("Hotel"), f_str_unico("Taxi"), f_str_unico("Eliminada")}
            For Each l_str_linea As String In l_strV_lineas
                f_int_insertar("gas_detalleGasto", "id_gasto", l_int_gasto, "detalleGasto", l_str_linea, "fecha_ff", Today, "valor", 40, "cantidad", 1, "id_catalogo", 0)
            Next
            s_ejecutar("UPDATE gas_detalleGasto SET active = 0 WHERE detalleGasto = @p0", l_strV_lineas(2))
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_pestana(l_obj, "/forms/gas/gas_gasto.aspx?id=" & l_int_gasto, "inc_detalleGasto")
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_strV_lineas(0)) AndAlso ClienteSitio.f_bol_contieneTexto(l_str_html, l_strV_lineas(1)))
                Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, l_strV_lineas(2)))
            End Using
        End Sub

        ''' <summary>Quien no tiene el permiso de eliminar las líneas del gasto elige una en la pestaña Detalle y pulsa
        ''' Eliminar: la línea sigue activa.</summary>
        <Fact>
        Public Sub Gasto_PestanaDetalle_SinPermisoDeEliminar_NoEliminaLaLinea()
            Dim l_int_gasto As Integer = f_int_insertar("gas_gasto", "gasto", f_str_unico("Viaje"), "fecha_ff", Today, "valor", 500, "id_estadoTipoDocumento", 0, "id_tipogasto", 0, "id_usuario_solicitante", 1)
            Dim l_int_linea As Integer = f_int_insertar("gas_detalleGasto", "id_gasto", l_int_gasto, "detalleGasto", f_str_unico("Hotel"), "fecha_ff", Today, "valor", 40, "cantidad", 1, "id_catalogo", 0)
            Dim l_int_pestana As Integer = CInt(f_obj_escalar("SELECT id FROM gui_funcionalidad WHERE id_funcionalidad = 179 AND nombreControl = 'inc_detalleGasto'"))
            Dim l_str_usuario As String = acceso.f_str_nombre("ug")
            acceso.f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, acceso.f_int_crearPerfil(acceso.f_str_nombre("pg"), {179, 1056, l_int_pestana}))
            Dim l_str_ruta As String = "/forms/gas/gas_gasto.aspx?id=" & l_int_gasto
            Using l_obj As New ClienteSitio()
                acceso.s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = f_str_pestana(l_obj, l_str_ruta, "inc_detalleGasto")
                Dim l_str_grilla As String = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$gri_detalle\$grvLista)&#39;").Groups(1).Value
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_str_grilla}, {"__EVENTARGUMENT", "Select$0"}})
                Assert.Contains("'&id=" & l_int_linea & "')", WebUtility.HtmlDecode(l_str_html))
                Dim l_str_eliminar As String = f_str_nombreControl(l_str_html, "inc_detalleGasto$bti_eliminar")
                f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_eliminar & ".x", "2"}, {l_str_eliminar & ".y", "2"}})
            End Using
            Assert.True(CBool(f_obj_escalar("SELECT active FROM gas_detalleGasto WHERE id = @p0", l_int_linea)))
        End Sub

        ''' <summary>
        ''' Pestañas de la obra y del evento: en la obra, la de equipos lista sus dos equipos y la de cantidades sus dos conceptos,
        ''' y guarda la cantidad escrita para el primero (la fila lleva su id); en un evento del primer equipo, la de detalle
        ''' lista los conceptos de la obra y el que lleva cantidad y valor queda como concepto del evento (la fila lleva el
        ''' catálogo).
        ''' </summary>
        <Fact>
        Public Sub ObraYEvento_PestanasDeConceptos_GuardanLasCantidades()
            s_normalizarPadres()
            Dim l_int_obra As Integer = f_int_insertar("dis_obra", "obra", f_str_unico("Obra"), "fechaInicial_ff", Today, "fechaFinal_ff", Today.AddDays(30), "id_sucursal", 0)
            Dim l_strV_equipos As String() = {f_str_unico("EquipoObra"), f_str_unico("EquipoObra")}
            Dim l_strV_conceptos As String() = {f_str_unico("Cemento"), f_str_unico("Arena")}
            Dim l_intV_equipos(1), l_intV_conceptos(1) As Integer
            For l_int_i As Integer = 0 To 1
                l_intV_equipos(l_int_i) = f_int_insertar("equ_equipo", "equipo", l_strV_equipos(l_int_i), "id_equipo", 0, "id_estadoEquipo", 0, "id_zona", 0)
                f_int_insertar("dis_obra_equipo", "id_obra", l_int_obra, "id_equipo", l_intV_equipos(l_int_i), "promedioEsperado", 0)
                Dim l_int_catalogo As Integer = f_int_insertar("cat_catalogo", "catalogo", l_strV_conceptos(l_int_i), "precioVenta", 12, "id_tipoCatalogo", 0, "id_familia", 0, "id_subTipoCatalogo", 0)
                l_intV_conceptos(l_int_i) = f_int_insertar("dis_obra_catalogo", "id_obra", l_int_obra, "id_catalogo", l_int_catalogo, "cantidad", 2, "valorUnitario", 12, "promedioDia", 1, "valorMinimo", 0, "valorMaximo", 0, "total", 0)
            Next
            Dim l_int_evento As Integer = f_int_insertar("dis_evento", "id_equipo", l_intV_equipos(0), "evento", f_str_unico("Evento"), "notas", "", "id_motivoEvento", 0, "id_estadoEvento", 0,
                                                         "fechaHoraInicio_ff", Now, "duracion_hh", Now.AddHours(2))
            Dim l_str_obra As String = "/forms/dis/dis_obra.aspx?id=" & l_int_obra
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_pestana(l_obj, l_str_obra, "inc_equipos")
                Assert.All(l_strV_equipos, Sub(p_str) Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, p_str), p_str))
                For Each l_strV As String() In {New String() {l_str_obra, "inc_cantidades"}, New String() {"/forms/dis/dis_evento.aspx?id=" & l_int_evento, "inc_detalle"}}
                    l_str_html = f_str_pestana(l_obj, l_strV(0), l_strV(1))
                    Assert.All(l_strV_conceptos, Sub(p_str) Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, p_str), p_str))
                    Dim l_str_aceptar As String = f_str_nombreControl(l_str_html, l_strV(1) & "$bti_aceptar")
                    l_str_html = f_str_enviar(l_obj, l_strV(0), l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                        {f_str_nombreControl(l_str_html, "grd_catalogo$ctl02$txt_cantidad"), "7"}, {l_str_aceptar & ".x", "2"}, {l_str_aceptar & ".y", "2"}}))
                    Assert.Equal(l_strV(0).Split("?"c)(0), l_obj.f_str_rutaFinal())
                Next
                Assert.Equal(7.0, CDbl(f_obj_escalar("SELECT cantidad FROM dis_obra_catalogo WHERE id = @p0", l_intV_conceptos(0))))
                Assert.Equal(7.0, CDbl(f_obj_escalar("SELECT cantidad FROM dis_evento_catalogo WHERE active = 1 AND id_evento = @p0", l_int_evento)))

                ' el evento ya tiene un concepto: el otro concepto de la obra se lista con su valor unitario y así se guarda
                Dim l_str_evento As String = "/forms/dis/dis_evento.aspx?id=" & l_int_evento
                l_str_html = f_str_pestana(l_obj, l_str_evento, "inc_detalle")
                Dim l_str_aceptarDetalle As String = f_str_nombreControl(l_str_html, "inc_detalle$bti_aceptar")
                f_str_enviar(l_obj, l_str_evento, l_str_html, f_dic_campos(l_str_html, New Dictionary(Of String, String) From {
                    {f_str_nombreControl(l_str_html, "grd_catalogo$ctl03$txt_cantidad"), "3"}, {l_str_aceptarDetalle & ".x", "2"}, {l_str_aceptarDetalle & ".y", "2"}}))
            End Using
            Assert.Equal(12.0, CDbl(f_obj_escalar("SELECT valorUnitario FROM dis_evento_catalogo WHERE active = 1 AND id_evento = @p0 AND cantidad = 3", l_int_evento)))
        End Sub

        ''' <summary>Llama f_str_pathReporteGeneral del servicio por SOAP y devuelve su resultado.</summary>
        Private Shared Function f_str_rutaInforme(ByVal p_str_json As String) As String
            Dim l_str_sobre As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                "<f_str_pathReporteGeneral xmlns=""http://tempuri.org/""><p_str_request>" & WebUtility.HtmlEncode(p_str_json) & "</p_str_request>" &
                "<p_int_idUsuario>1</p_int_idUsuario><p_str_eid>01</p_str_eid></f_str_pathReporteGeneral></soap:Body></soap:Envelope>"
            Using l_obj_http As New HttpClient()
                Dim l_obj_contenido As New StringContent(l_str_sobre, System.Text.Encoding.UTF8, "text/xml")
                l_obj_contenido.Headers.Add("SOAPAction", """http://tempuri.org/f_str_pathReporteGeneral""")
                Dim l_obj_resp As HttpResponseMessage = l_obj_http.PostAsync(ClienteSitio.SITIO & "/servicios/info_sammWeb/info_sammWeb.asmx", l_obj_contenido).Result
                Assert.Equal(HttpStatusCode.OK, l_obj_resp.StatusCode)
                Dim l_obj_xml As XDocument = XDocument.Parse(l_obj_resp.Content.ReadAsStringAsync().Result)
                Return l_obj_xml.Descendants(XName.Get("f_str_pathReporteGeneralResult", "http://tempuri.org/")).Single().Value
            End Using
        End Function

        ''' <summary>Valor de appSettings del web.config del sitio de pruebas (.run/site).</summary>
        Private Shared Function f_str_ajuste(ByVal p_str_llave As String) As String
            Dim l_obj_dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While l_obj_dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(l_obj_dir.FullName, "samm.slnx"))
                l_obj_dir = l_obj_dir.Parent
            End While
            ' como la lee el sitio: web.config con las direcciones del puerto servido (puertos.config de start.sh)
            Dim l_obj_cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenMappedExeConfiguration(
                New System.Configuration.ExeConfigurationFileMap With {.ExeConfigFilename = Path.Combine(l_obj_dir.FullName, ".run", "site", "web.config")}, System.Configuration.ConfigurationUserLevel.None)
            Dim l_obj_ajuste As System.Configuration.KeyValueConfigurationElement = l_obj_cfg.AppSettings.Settings(p_str_llave)
            Return If(l_obj_ajuste Is Nothing, "", l_obj_ajuste.Value)
        End Function

        ''' <summary>Texto de las cadenas compartidas y las hojas de un libro xlsx (falla si no es un zip xlsx).</summary>
        Private Shared Function f_str_textoXlsx(ByVal p_byt() As Byte) As String
            Dim l_sbd_texto As New System.Text.StringBuilder()
            Using l_obj_zip As New ZipArchive(New MemoryStream(p_byt), ZipArchiveMode.Read)
                Assert.NotNull(l_obj_zip.GetEntry("[Content_Types].xml"))
                For Each l_obj_entrada As ZipArchiveEntry In l_obj_zip.Entries
                    If l_obj_entrada.FullName.StartsWith("xl/") AndAlso l_obj_entrada.FullName.EndsWith(".xml") Then
                        Using l_obj_lector As New StreamReader(l_obj_entrada.Open())
                            l_sbd_texto.Append(l_obj_lector.ReadToEnd())
                        End Using
                    End If
                Next
            End Using
            Return l_sbd_texto.ToString()
        End Function

    End Class

End Namespace
