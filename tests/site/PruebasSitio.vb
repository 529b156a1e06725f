Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

Namespace sitio_pruebas

    ''' <summary>
    ''' El sitio en marcha (start.sh --test: copia del sitio con la página de pruebas ticket.aspx) en http://127.0.0.1:SAMM_PORT:
    ''' arranque, ingreso con la licencia rechazada, mensajes del ingreso, inicio con el menú y salida.
    ''' </summary>
    Public Class PruebasSitio

        <Fact>
        Public Sub RaizSinSesion_LlevaAlIngreso()
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_get("/")

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("name=""txtUsuario""", l_str_html)
                Assert.Contains("name=""txtContrasenia""", l_str_html)
                ' la página nombra su juego de caracteres: el navegador lee "Contraseña" sin letras cambiadas
                Assert.Equal("text/html; charset=utf-8", l_obj.a_str_tipoContenido.ToLowerInvariant())
                Assert.Contains("Contraseña", l_str_html)
            End Using
        End Sub

        <Fact>
        Public Sub IngresoConClaveCorrecta_MuestraElMensajeDeLicenciaYNoDaTicket()
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_ingresar("admin", "admin")

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "licenciaInvalida")))
                Assert.Equal("", l_obj.f_str_cookieAutenticacion())
            End Using
        End Sub

        ' El ingreso pregunta al servicio de licencias (y el sitio nombra API, reportes y soporte) en el puerto en que start.sh
        ' sirve el sitio: web.config toma esas direcciones de puertos.config, que escribe start.sh con SAMM_PORT.
        <Fact>
        Public Sub DireccionesDeWebConfig_EnElPuertoDelSitio()
            Dim l_str_carpeta As String = acceso.AyudaAcceso.f_str_carpetaSitio()
            Dim l_obj_cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenMappedExeConfiguration(
                New System.Configuration.ExeConfigurationFileMap With {.ExeConfigFilename = IO.Path.Combine(l_str_carpeta, "web.config")}, System.Configuration.ConfigurationUserLevel.None)

            Assert.True(IO.File.Exists(IO.Path.Combine(l_str_carpeta, l_obj_cfg.AppSettings.File)), "sin el archivo de direcciones de start.sh")
            For Each l_str_par As String() In {New String() {"urlLicencia", "licencia"}, New String() {"urlApiQUAVAVAN", "api"}, New String() {"urlSAMMReportes", "reportes"},
                                               New String() {"sitioSammReportes", "reportes"}, New String() {"urlSoporte", "soporte"}}
                Assert.Equal(ClienteSitio.SITIO & "/" & l_str_par(1) & "/", l_obj_cfg.AppSettings.Settings(l_str_par(0)).Value)
            Next
        End Sub

        <Fact>
        Public Sub IngresoConClaveIncorrecta_MuestraElMensaje()
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_ingresar("admin", "otra-clave")

                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "noLogin")))
                Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "licenciaInvalida")))
                Assert.Equal("", l_obj.f_str_cookieAutenticacion())
            End Using
        End Sub

        <Fact>
        Public Sub IngresoSinUsuario_MuestraElMensaje()
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_ingresar("", "admin")

                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "usuarioVacio")))
                Assert.Equal("", l_obj.f_str_cookieAutenticacion())
            End Using
        End Sub

        <Fact>
        Public Sub BotonesDeImagen_EnvianElFormularioUnaSolaVez()
            ' El clic de un botón de la barra solo valida (WebForm_DoPostback con clientSubmit en false): el envío lo hace el
            ' botón; con true el formulario llegaba dos veces (p. ej. dos valores de una variable en el reporte técnico).
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|1|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = WebUtility.HtmlDecode(l_obj.f_str_get("/forms/cat/cat_marca.aspx"))
                Dim l_col As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(l_str_html, "WebForm_DoPostback\(""[^""]*imb\w+"",""[^""]*"",\w+,(\w+),(\w+),(\w+),(\w+)")
                Assert.True(l_col.Count > 0, "la barra no tiene botones de imagen")
                For Each l_obj_m As System.Text.RegularExpressions.Match In l_col
                    Assert.Equal("false", l_obj_m.Groups(4).Value)
                Next
            End Using
        End Sub

        <Fact>
        Public Sub DetrasDeLaLicencia_ElInicioMuestraElMenuConLasPantallas()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|1|", l_obj.f_str_crearTicket())

                Dim l_str_html As String = l_obj.f_str_get("/")

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                ' menú: módulos del árbol de gui_funcionalidad y sus pantallas, que pasan por rdrmnu.aspx
                Assert.Contains("ul_padre", l_str_html)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, "Documentos"))
                Assert.Contains("rdrmnu.aspx?rdr=/forms/doc/doc_documento_ot.aspx", l_str_html)
                Assert.Contains("rdrmnu.aspx?rdr=/forms/seg/seg_usuario.aspx", l_str_html)
                ' bloques del perfil administrador (seg_perfil_bloqueHome), uno por marco, en su orden
                Dim l_lst_titulos As New List(Of String)
                For Each l_obj_m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(l_str_html, "_marco_lbl_titulo""[^>]*>([^<(]*)")
                    l_lst_titulos.Add(WebUtility.HtmlDecode(l_obj_m.Groups(1).Value).Trim())
                Next
                Assert.Equal(New String() {"Órdenes de trabajo", "Solicitudes", "Equipos"}, l_lst_titulos.ToArray())
            End Using
        End Sub

        <Fact>
        Public Sub Salir_TerminaLaSesion()
            Using l_obj As New ClienteSitio()
                Dim l_str_ticket As String = l_obj.f_str_crearTicket()
                Assert.StartsWith("ok|1|", l_str_ticket)
                Dim l_str_idSesion As String = l_str_ticket.Split("|"c)(2)
                Assert.StartsWith("ok|1", l_obj.f_str_get("/forms/publica/checkSession.aspx?u=x"))

                l_obj.f_str_get("/forms/publica/logout.aspx")

                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal("Fallido", CStr(ClienteSitio.f_obj_escalar("select sesion from seg_sesion where id = @id", "@id", l_str_idSesion)))
                Assert.False(l_obj.f_str_get("/forms/publica/checkSession.aspx?u=x").StartsWith("ok|"))
                l_obj.f_str_get("/forms/general/inicio.aspx")
                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
            End Using
        End Sub

        ' El enlace "reingresar" del control de error sale y vuelve a la dirección entera de la página, con toda su consulta.
        <Fact>
        Public Sub Reingresar_PaginaConVariosParametros_VuelveALaDireccionEntera()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|1|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx?a=1&b=2")
                Dim l_obj_m As Match = Regex.Match(l_str_html, "id=""ctl00_error1_hprReingresar""[^>]*href=""\.\./publica/([^""]*)""")
                Assert.True(l_obj_m.Success, "sin el enlace reingresar")

                l_obj.f_str_get("/forms/publica/" & WebUtility.HtmlDecode(l_obj_m.Groups(1).Value))

                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Dim l_obj_vuelta As Match = Regex.Match(l_obj.a_str_urlFinal, "[?&]ReturnUrl=([^&]*)", RegexOptions.IgnoreCase)
                Assert.Equal("/forms/general/inicio.aspx?a=1&b=2", WebUtility.UrlDecode(l_obj_vuelta.Groups(1).Value))
            End Using
        End Sub

        ' Con la sesión vencida, inicio y las páginas del maestro salen y vuelven a su dirección entera, con toda su consulta.
        <Theory>
        <InlineData("/forms/general/inicio.aspx?a=1&b=2")>
        <InlineData("/forms/gen/maestros.aspx?a=1&b=2")>
        Public Sub SesionVencida_PaginaConVariosParametros_VuelveALaDireccionEntera(ByVal p_str_pagina As String)
            Using l_obj As New ClienteSitio()
                Dim l_str_ticket As String = l_obj.f_str_crearTicket()
                Assert.StartsWith("ok|1|", l_str_ticket)
                ClienteSitio.f_obj_escalar("update seg_sesion set sesion = 'Fallido' where id = @id", "@id", l_str_ticket.Split("|"c)(2))

                l_obj.f_str_get(p_str_pagina)

                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Dim l_obj_vuelta As Match = Regex.Match(l_obj.a_str_urlFinal, "[?&]ReturnUrl=([^&]*)", RegexOptions.IgnoreCase)
                Assert.Equal(p_str_pagina, WebUtility.UrlDecode(l_obj_vuelta.Groups(1).Value))
            End Using
        End Sub

        ' Una página del maestro enviada entera (sin UpdatePanel) vuelve con los scripts del maestro.
        <Fact>
        Public Sub PaginaDelMaestro_EnvioCompleto_TraeLosScriptsDelMaestro()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|1|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get("/forms/gen/maestros.aspx")
                l_str_html = l_obj.f_str_post("/forms/gen/maestros.aspx", l_str_html, New Dictionary(Of String, String))

                Assert.Equal("/forms/gen/maestros.aspx", l_obj.f_str_rutaFinal())
                For Each l_str_script As String In {"general.js", "movertabla.js", "formularios.js"}
                    Assert.Contains("js/interfaz/" & l_str_script & "?", l_str_html)
                Next
            End Using
        End Sub

        ' Paleta de colores (estado de tipo de documento): el enlace rel="colorpicker&objcode=..." abre la paleta de
        ' paletaColor/color_picker.js, que usa el jQuery que el sitio sirve en paletaColor/jquery.js.
        <Fact>
        Public Sub PaletaDeColores_SuEnlaceYSusScriptsEstanEnLaPagina()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|1|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/formNuevo.aspx?nc=doc_estadoTipoDocumento")
                Assert.Matches("rel=""colorpicker&amp;objcode=[^""]*paleta_color_txt_principal&amp;objshow=[^""]*paleta_color_myshowcolor", l_str_html)
                Dim l_str_scripts As String = l_obj.f_str_scriptsPagina(l_str_html)
                Assert.Contains("a[rel^=""colorpicker""]", l_str_scripts)
                Assert.Matches("jQuery v\d", l_str_scripts)
            End Using
        End Sub

        ' El índice de la ayuda no abre en Mono (HtmlIframe); su script de redimensionar sí se sirve.
        <Fact>
        Public Sub IndiceDeAyuda_SuScriptEstaEnElSitio()
            Using l_obj As New ClienteSitio()
                Assert.Contains("function redimensionarIframe(", l_obj.f_str_get("/js/ayuda/ayuda.js"))
            End Using
        End Sub

        <Fact>
        Public Sub PaginaDeDocumento_LasFuncionesQueLlamanSusControlesEstanEnSusScripts()
            ' Una función de cliente que falta deja sin efecto el control que la llama (y, en los scripts de inicio, el envío
            ' del formulario): las de los atributos on* de la solicitud de servicio (fechas, búsquedas, barra) existen.
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|1|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = WebUtility.HtmlDecode(l_obj.f_str_get("/forms/doc/doc_documento_solicitud.aspx"))
                Dim l_str_scripts As String = l_obj.f_str_scriptsPagina(l_str_html) & l_str_html
                Dim l_lst_propias As New List(Of String) From {"if", "return", "function", "javascript", "catch", "typeof", "new", "setTimeout", "confirm", "alert", "eval"}
                For Each l_obj_m As Match In Regex.Matches(l_str_html, "\son\w+=""([^""]*)""")
                    For Each l_obj_f As Match In Regex.Matches(l_obj_m.Groups(1).Value, "(?<![\w.$])([A-Za-z_]\w*)\s*\(")
                        Dim l_str_f As String = l_obj_f.Groups(1).Value
                        If l_lst_propias.Contains(l_str_f) Then Continue For
                        Assert.True(Regex.IsMatch(l_str_scripts, "function\s+" & l_str_f & "\s*\(|\b" & l_str_f & "\s*=\s*(function|\w)"), "sin definir: " & l_str_f)
                    Next
                Next
            End Using
        End Sub

    End Class

End Namespace
