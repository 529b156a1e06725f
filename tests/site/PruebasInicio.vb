Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

Namespace sitio_pruebas.acceso

    ''' <summary>
    ''' Inicio y navegación contra el sitio en marcha: bloques del perfil, contadores del inicio, menú
    ''' según los permisos del perfil, redirección del menú con los recientes, cabecera y ubicación de técnicos.
    ''' </summary>
    Public Class PruebasInicio

        Private Const c_int_inicio As Integer = 1
        Private Const c_int_seguridad As Integer = 23
        Private Const c_int_usuarios As Integer = 231

        ''' <summary>Bloque de inicio propio (gui_bloqueHome) asignado al perfil; devuelve su id.</summary>
        Private Shared Function f_int_crearBloque(ByVal p_int_perfil As Integer, ByVal p_str_titulo As String, ByVal p_str_control As String, ByVal p_bol_generico As Boolean, ByVal p_int_orden As Integer) As Integer
            Dim l_obj As New capadatos.samm_datos.gui_bloqueHome(1)
            l_obj.a_str_bloqueHome = p_str_titulo
            l_obj.a_str_bloqueHome_codigo = p_str_titulo
            l_obj.a_str_nombreControl = p_str_control
            l_obj.a_bol_esGenerico = p_bol_generico
            l_obj.a_int_orden = p_int_orden
            l_obj.a_str_colorModulo = "equ"
            l_obj.a_str_filtro = ""
            l_obj.a_str_urlBusqueda = "/forms/equ/equ_equipo.aspx"
            l_obj.a_str_urlNuevo = "#"
            Assert.Equal("", l_obj.f_strInsertar("", "01"))
            Return l_obj.a_int_id
        End Function

        Private Shared Function f_lst_titulosBloques(ByVal p_str_html As String) As List(Of String)
            Dim l_lst As New List(Of String)
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "_marco_lbl_titulo""[^>]*>([^<(]*)")
                l_lst.Add(WebUtility.HtmlDecode(l_obj_m.Groups(1).Value).Trim())
            Next
            Return l_lst
        End Function

        ' El inicio muestra los bloques del perfil del usuario (seg_perfil_bloqueHome), genéricos o con su control.
        <Fact>
        Public Sub Inicio_MuestraLosBloquesDelPerfil()
            Dim l_int_perfil As Integer = f_int_crearPerfil(f_str_nombre("pb"), {c_int_inicio})
            Dim l_str_generico As String = f_str_nombre("Bloque ")
            Dim l_str_visitas As String = f_str_nombre("Tecnicos ")
            Dim l_intV_bloques As Integer() = {f_int_crearBloque(l_int_perfil, l_str_generico, "equ_equipo", True, 1),
                                               f_int_crearBloque(l_int_perfil, l_str_visitas, "tecnicos", False, 2)}
            Assert.Equal("", New capadatos.samm_datos.seg_perfil_bloqueHome(1).f_str_actualizarXperfil(l_intV_bloques, l_int_perfil, "01", ""))
            Dim l_str_usuario As String = f_str_nombre("ib")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal(New String() {l_str_generico, l_str_visitas}, f_lst_titulosBloques(l_str_html).ToArray())
                ' el genérico usa el control del marco (hm); el otro carga ~/controles/paginainicio/tecnicos.ascx
                Assert.Contains("_marco_hm_", l_str_html.Substring(0, l_str_html.IndexOf(l_str_visitas)))
                Assert.Matches("dtlItemsMenu2_ctl00_marco_[^""]*tbl_filtro", l_str_html.Substring(l_str_html.IndexOf(l_str_visitas)))
            End Using
        End Sub

        ' Un bloque sin enlace de nuevo (urlNuevo vacío) se muestra como los demás.
        <Fact>
        Public Sub Inicio_MuestraElBloqueSinEnlaceDeNuevo()
            Dim l_int_perfil As Integer = f_int_crearPerfil(f_str_nombre("pn"), {c_int_inicio})
            Dim l_str_bloque As String = f_str_nombre("Sin nuevo ")
            Dim l_int_bloque As Integer = f_int_crearBloque(l_int_perfil, l_str_bloque, "equ_equipo", True, 1)
            s_ejecutar("update gui_bloqueHome set urlNuevo = '' where id = @id", "@id", l_int_bloque)
            Assert.Equal("", New capadatos.samm_datos.seg_perfil_bloqueHome(1).f_str_actualizarXperfil({l_int_bloque}, l_int_perfil, "01", ""))
            Dim l_str_usuario As String = f_str_nombre("in")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal(New String() {l_str_bloque}, f_lst_titulosBloques(l_str_html).ToArray())
            End Using
        End Sub

        ' Con recordatorios en uso, un bloque Recordatorios que la empresa actual no tiene (guardado con otra empresa)
        ' se muestra vacío; leía la fila 0 de una consulta sin filas y el inicio no abría.
        <Fact>
        Public Sub Inicio_BloqueRecordatoriosDeOtraEmpresa_SeMuestraSinError()
            Dim l_int_perfil As Integer = f_int_crearPerfil(f_str_nombre("pr"), {c_int_inicio})
            Dim l_str_bloque As String = f_str_nombre("Recordatorios ")
            Dim l_int_bloque As Integer = f_int_crearBloque(l_int_perfil, l_str_bloque, "recordatorios", False, 1)
            s_ejecutar("update gui_bloqueHome set eid = '02' where id = @id", "@id", l_int_bloque)
            Assert.Equal("", New capadatos.samm_datos.seg_perfil_bloqueHome(1).f_str_actualizarXperfil({l_int_bloque}, l_int_perfil, "01", ""))
            Dim l_str_usuario As String = f_str_nombre("ir")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Const CONFIG As String = "config = 'doc_usar_recordatorios' and modulo = 'documentos' and eid = '01'"
            Dim l_str_valor As String = CStr(f_obj_valor("select valor from gen_config where " & CONFIG))
            s_ejecutar("update gen_config set valor = '1' where " & CONFIG)
            Try
                Using l_obj As New ClienteSitio()
                    s_entrar(l_obj, l_str_usuario, "Clave.17")

                    Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                    Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                    Assert.Equal(New String() {l_str_bloque}, f_lst_titulosBloques(l_str_html).ToArray())
                End Using
            Finally
                s_ejecutar("update gen_config set valor = @v where " & CONFIG, "@v", l_str_valor)
            End Try
        End Sub

        ' El bloque Sugeridos abre, por tipo de documento, la ventana con los elementos pendientes de ese tipo; las casillas
        ' del título marcan su columna con funciones que los scripts de la página definen.
        <Fact>
        Public Sub Sugeridos_AbreLosPendientesDelTipoDeDocumento()
            Dim l_int_perfil As Integer = f_int_crearPerfil(f_str_nombre("ps"), {c_int_inicio})
            Dim l_intV_bloques As Integer() = {f_int_crearBloque(l_int_perfil, f_str_nombre("Sugeridos "), "sugeridos", False, 1)}
            Assert.Equal("", New capadatos.samm_datos.seg_perfil_bloqueHome(1).f_str_actualizarXperfil(l_intV_bloques, l_int_perfil, "01", ""))
            Dim l_str_usuario As String = f_str_nombre("is")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Dim l_str_catalogo As String = f_str_nombre("Filtro ")
            s_ejecutar("insert into cat_catalogo (eid, uid, active, catalogo, id_tipoCatalogo) values ('01', '', 1, @c, 2)", "@c", l_str_catalogo)
            s_ejecutar("insert into doc_subtipoDocumento (eid, uid, active, id_tipoDocumento, subtipoDocumento, prefijo) values ('01', '', 1, 2, @c, 'OTS')", "@c", l_str_catalogo)
            s_ejecutar("insert into doc_documento (eid, uid, active, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, documento_numero, prefijo, documento, fecha_fh)" &
                       " select '01', '', 1, 2, max(id), 0, 1, 'OTS', 'OT origen', now() from doc_subtipoDocumento")
            s_ejecutar("insert into doc_pendienteDocumento (eid, uid, active, cantidad, id_catalogo, id_documento, id_reporteTecnico, id_tipoDocumento, olvidar, id_tipoPendiente)" &
                       " select '01', '', 1, 2, (select max(id) from cat_catalogo where catalogo = @c), max(id), 0, 4, 0, 0 from doc_documento", "@c", l_str_catalogo)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")
                Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_tipo)&#39;,&#39;&#39;\)"">Cotizaci")
                Assert.True(l_obj_m.Success, "sin el enlace de cotizaciones")

                l_str_html = l_obj.f_str_post("/forms/general/inicio.aspx", l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})

                Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains(l_str_catalogo, l_str_html)
                Assert.Contains("s_checkTodoEnable(this,", l_str_html)
                Assert.Contains("function s_checkTodoEnable(", l_obj.f_str_scriptsPagina(l_str_html))
                Assert.Contains("function s_dosCheckTodo(", l_obj.f_str_scriptsPagina(l_str_html))
            End Using
        End Sub

        ' La apariencia del inicio (pestaña de preferencias de mi cuenta) guarda las opciones del usuario.
        <Fact>
        Public Sub Apariencia_GuardaLasOpcionesDelUsuario()
            Dim l_str_usuario As String = f_str_nombre("ia")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/cambiarclave.aspx")
                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$Tabs$lnk_preferencias"}, {"__EVENTARGUMENT", ""}})
                Assert.Contains("name=""ctl00$cph_general$apariencia1$chbAutoFoco""", l_str_html)

                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$apariencia1$chbAutoFoco", "on"}, {"ctl00$cph_general$apariencia1$txt_ancho", "150"},
                    {"ctl00$cph_general$apariencia1$imbAceptarIniciar.x", "3"}, {"ctl00$cph_general$apariencia1$imbAceptarIniciar.y", "3"}})

                Dim l_str_preferencias As String = f_str_preferencias(l_int_id)
                Assert.Contains(":preferencia:airef=valor=-1", l_str_preferencias)
                Assert.Contains(":preferencia:modoEdicion=valor=0", l_str_preferencias)
                Assert.Contains(":preferencia:ordenamientoCalendario=valor=_150_", l_str_preferencias)

                ' Un tamaño sin el otro no se guarda y la pantalla sigue; con los dos, el resumen de horas se guarda también.
                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$apariencia1$txt_horizontal", "100"}, {"ctl00$cph_general$apariencia1$txt_vertical", ""},
                    {"ctl00$cph_general$apariencia1$imbAceptarIniciar.x", "3"}, {"ctl00$cph_general$apariencia1$imbAceptarIniciar.y", "3"}})
                Assert.Equal(200, l_obj.a_int_estado)
                Assert.DoesNotContain(":preferencia:aiancho=valor=100", f_str_preferencias(l_int_id))

                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$apariencia1$txt_horizontal", "100"}, {"ctl00$cph_general$apariencia1$txt_vertical", "50"},
                    {"ctl00$cph_general$apariencia1$txt_ancho", "150"}, {"ctl00$cph_general$apariencia1$drp_calendOrg", "ordenamientoVisita"},
                    {"ctl00$cph_general$apariencia1$chb_mostrarResumenHoras", "on"},
                    {"ctl00$cph_general$apariencia1$imbAceptarIniciar.x", "3"}, {"ctl00$cph_general$apariencia1$imbAceptarIniciar.y", "3"}})
                l_str_preferencias = f_str_preferencias(l_int_id)
                Assert.Contains(":preferencia:aiancho=valor=100", l_str_preferencias)
                Assert.Contains(":preferencia:ordenamientoCalendario=valor=_150_ordenamientoVisita_1", l_str_preferencias)
            End Using
        End Sub

        ' Fuera del administrador, el menú solo trae las pantallas que el perfil tiene en seg_perfil_funcionalidad.
        <Fact>
        Public Sub Menu_SoloMuestraLasPantallasDelPerfil()
            Dim l_int_perfil As Integer = f_int_crearPerfil(f_str_nombre("pm"), {c_int_inicio, c_int_seguridad, c_int_usuarios})
            Dim l_str_usuario As String = f_str_nombre("im")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                Assert.Contains("ul_padre", l_str_html)
                Assert.Contains("rdrmnu.aspx?rdr=/forms/seg/seg_usuario.aspx", l_str_html)
                Assert.DoesNotContain("rdrmnu.aspx?rdr=/forms/seg/seg_perfil.aspx", l_str_html)
                Assert.DoesNotContain("rdrmnu.aspx?rdr=/forms/doc/doc_documento_ot.aspx", l_str_html)
            End Using
        End Sub

        ' El clic del menú guarda la pantalla entre los recientes del usuario y lleva a ella; una dirección de otro
        ' servidor lleva al inicio.
        <Fact>
        Public Sub RedireccionDelMenu_GuardaElRecienteYSoloVaARutasLocales()
            Dim l_str_usuario As String = f_str_nombre("ir")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")

                l_obj.f_str_get("/servicios/img/rdrmnu.aspx?rdr=/forms/general/cambiarclave.aspx&func=MiCuenta&col=123456")

                Assert.Equal("/forms/general/cambiarclave.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains(":preferencia:samm_menuReciente=valor=MiCuenta,1,#123456,../../forms/general/cambiarclave.aspx," & l_int_id & "|", f_str_preferencias(l_int_id))
                ' un segundo clic suma su pantalla a la primera, y el menú de la sesión ya muestra ambas
                l_obj.f_str_get("/servicios/img/rdrmnu.aspx?rdr=/forms/cat/cat_marca.aspx&func=MisMarcas&col=654321")
                Assert.Contains("MiCuenta,1,#123456", f_str_preferencias(l_int_id))
                Assert.Contains("MisMarcas,1,#654321", f_str_preferencias(l_int_id))
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, "MiCuenta") AndAlso ClienteSitio.f_bol_contieneTexto(l_str_html, "MisMarcas"))
                ' el grupo de recientes se resalta con un color (colorMenuRecientes)
                Assert.Matches("class=""my_AC""[^>]*onmouseover=""f_cambiocolorPriLin\(this,'#[0-9A-Fa-f]{6}'\)""", l_str_html)

                l_obj.f_str_get("/servicios/img/rdrmnu.aspx?rdr=" & Uri.EscapeDataString("//otro.ejemplo/x") & "&func=Otro&col=1")
                Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                Assert.DoesNotContain("otro.ejemplo", f_str_preferencias(l_int_id))
            End Using
        End Sub

        ' El menú muestra tantos recientes como dice la preferencia samm_menuRecientes, los de número mayor, aunque esa
        ' preferencia (de nombre más largo) esté guardada antes que samm_menuReciente.
        <Fact>
        Public Sub MenuRecientes_MuestraLosDelLimiteGuardado()
            Dim l_str_usuario As String = f_str_nombre("im")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Dim l_str_recientes As String = ""
            For l_int_i As Integer = 1 To 4
                l_str_recientes &= "RecMnu" & l_int_i & "," & l_int_i & ",#123456,../../forms/general/cambiarclave.aspx," & l_int_id & "|"
            Next
            s_ejecutar("update seg_usuario set preferencias = @p where id = @id", "@p", ":preferencia:samm_menuRecientes=valor=2:preferencia:samm_menuReciente=valor=" & l_str_recientes, "@id", l_int_id)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")
                Assert.Contains(">RecMnu4</a>", l_str_html)
                Assert.Contains(">RecMnu3</a>", l_str_html)
                Assert.DoesNotContain(">RecMnu2</a>", l_str_html)
                Assert.DoesNotContain(">RecMnu1</a>", l_str_html)
            End Using
        End Sub

        ' La ubicación de técnicos lista la última posición de cada usuario.
        <Fact>
        Public Sub UbicacionDeTecnicos_MuestraLaUltimaPosicion()
            Dim l_str_usuario As String = f_str_nombre("iu")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            s_ejecutar("insert into geo_ubicacion (eid, active, id_usuario, latitud, longitud, georreferencia, fecha_fh) values ('01', 1, @u, 1.5, 2.5, 'antes', @f)", "@u", l_int_id, "@f", Now.AddHours(-1))
            s_ejecutar("insert into geo_ubicacion (eid, active, id_usuario, latitud, longitud, georreferencia, fecha_fh) values ('01', 1, @u, 4.61, -74.08, 'ahora', @f)", "@u", l_int_id, "@f", Now)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/ubicacionTecnicos.aspx")

                Assert.Equal("/forms/general/ubicacionTecnicos.aspx", l_obj.f_str_rutaFinal())
                Dim l_obj_m As Match = Regex.Match(l_str_html, "<div class=""div_ubicacionTecnico""[^>]*>" & l_str_usuario & " [^<]*</div>")
                Assert.True(l_obj_m.Success)
                Assert.Contains("data-latitud='4.61' data-longitud='-74.08'", l_obj_m.Value)
                Assert.Contains("ahora", l_obj_m.Value)
                Assert.Single(Regex.Matches(l_str_html, ">" & l_str_usuario & " "))
            End Using
        End Sub

        ' La cabecera muestra el nombre, el perfil y la empresa del usuario en sesión.
        <Fact>
        Public Sub Cabecera_MuestraUsuarioPerfilYEmpresa()
            Dim l_str_perfil As String = f_str_nombre("Perfil ")
            Dim l_int_perfil As Integer = f_int_crearPerfil(l_str_perfil, {c_int_inicio})
            Dim l_str_usuario As String = f_str_nombre("ih")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                Assert.Matches("id=""ctl00_Cabecera1_hpl_usuario""[^>]*>Prueba " & l_str_usuario & "<", l_str_html)
                Assert.Matches("id=""ctl00_Cabecera1_lblPerfil""[^>]*>" & l_str_perfil & "<", l_str_html)
                Assert.Matches("id=""ctl00_Cabecera1_lbl_empresa""[^>]*>Empresa 01<", l_str_html)
            End Using
        End Sub

        ' La ayuda del menú abre la ventana emergente de ayuda de la página (paginaInicio/pop_ayuda.ascx) con el texto escrito.
        <Fact>
        Public Sub AyudaDelMenu_AbreLaVentanaDeAyudaConElTexto()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                l_str_html = maestros.FormularioSitio.f_str_enviar(l_obj, "/forms/general/inicio.aspx", l_str_html, "ctl00$menuFinal1$btn_help",
                    New Dictionary(Of String, String) From {{"ctl00$menuFinal1$txt_ayuda", "bomba de agua"}})

                Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal("bomba de agua", maestros.FormularioSitio.f_str_valorCampo(l_str_html, "pop_ayuda.ascx$txt_descripcion"))
                Assert.Matches("<textarea[^>]*pop_ayuda\.ascx\$txt_solicitud""[^>]*>\s*bomba de agua</textarea>", l_str_html)
            End Using
        End Sub

        ' Un bloque que se actualiza solo lleva en cada resultado los datos con que js/Home/ActualizacionDinamica.js pregunta
        ' a f_bol_actualizarHome (¿cambiaron los grupos?) y a f_str_obtenerCantidadHome (¿cambió la cantidad?); un filtro
        ' que la página no emitió no se cuenta.
        <Fact>
        Public Sub BloqueQueSeActualiza_LlevaLosDatosDeSusPreguntas()
            Dim l_str_lugar As String = f_str_nombre("lugar")
            Dim l_int_perfil As Integer = f_int_crearPerfil(f_str_nombre("pa"), {c_int_inicio})
            Dim l_int_bloque As Integer = f_int_crearBloque(l_int_perfil, f_str_nombre("Equipos "), "equ_equipo", True, 1)
            s_ejecutar("update gui_bloqueHome set actualizacion = 1, filtro = @f where id = @id", "@f", "ubicacion like '" & l_str_lugar & "%'", "@id", l_int_bloque)
            s_ejecutar("insert into gui_detalleBloqueHome (eid, uid, active, id_bloqueHome, detalleBloqueHome, tipoCampo, tipoBloqueHome, orden, itemsTab, estrategiaFecha) values ('01', '', 1, @b, 'ubicacion', 5, 2, 1, 5, 0)", "@b", l_int_bloque)
            Assert.Equal("", New capadatos.samm_datos.seg_perfil_bloqueHome(1).f_str_actualizarXperfil({l_int_bloque}, l_int_perfil, "01", ""))
            For Each l_str_sufijo As String In {"A", "A", "B"}
                s_ejecutar("insert into equ_equipo (eid, uid, active, equipo, ubicacion) values ('01', '', 1, 'equipo', @u)", "@u", l_str_lugar & l_str_sufijo)
            Next
            Dim l_str_usuario As String = f_str_nombre("ia")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                Dim l_col As MatchCollection = Regex.Matches(l_str_html, "<span class=""actHome""[^>]*>")
                Assert.Equal(2, l_col.Count)
                Dim l_fnc_dato = Function(p_str_span As String, p_str_dato As String) WebUtility.HtmlDecode(Regex.Match(p_str_span, "data-" & p_str_dato & "=""([^""]*)""").Groups(1).Value)
                Dim l_str_a As String = l_col.Cast(Of Match)().First(Function(m) m.Value.Contains(l_str_lugar & "A")).Value
                Assert.Equal("2", l_fnc_dato(l_str_a, "cantidad"))
                Dim l_fnc_contar = Function(p_str_filtro As String) l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/f_str_obtenerCantidadHome",
                    "{""p_str_tabla"":""" & l_fnc_dato(l_str_a, "tabla") & """,""p_str_filtro"":""" & p_str_filtro.Replace("""", "\""") & """}")
                Assert.Equal("{""d"":""2""}", l_fnc_contar(l_fnc_dato(l_str_a, "filtro")))
                Assert.Equal("{""d"":""0""}", l_fnc_contar("1=1"))
                Dim l_str_grupos As String = "{""p_str_tabla"":""" & l_fnc_dato(l_str_a, "tabla") & """,""p_str_filtro"":""" & l_fnc_dato(l_str_a, "grupo").Replace("""", "\""") &
                    """,""p_str_campoAgrupar"":""" & l_fnc_dato(l_str_a, "agrupado") & """,""p_str_detalle"":""" & l_fnc_dato(l_str_a, "detalle") & """}"
                Assert.Equal("{""d"":""False""}", l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/f_bol_actualizarHome", l_str_grupos))
                s_ejecutar("insert into equ_equipo (eid, uid, active, equipo, ubicacion) values ('01', '', 1, 'equipo', @u)", "@u", l_str_lugar & "C")
                Assert.Equal("{""d"":""True""}", l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/f_bol_actualizarHome", l_str_grupos))
                s_ejecutar("insert into equ_equipo (eid, uid, active, equipo, ubicacion) values ('01', '', 1, 'equipo', @u)", "@u", l_str_lugar & "A")
                Assert.Equal("{""d"":""3""}", l_fnc_contar(l_fnc_dato(l_str_a, "filtro")))
                Assert.Equal(l_fnc_dato(l_str_a, "btn"), Regex.Match(l_str_html, "id=""([^""]*_lnb_filtro)""").Groups(1).Value)
            End Using
        End Sub

        ' El enlace de un resultado del inicio abre la lista con el filtro que el programa puso en él (qry); la lista
        ' abierta con una consulta que el programa no dio no la aplica.
        <Fact>
        Public Sub EnlaceDelBloque_FiltraLaLista_YUnaConsultaQueElProgramaNoDioNo()
            Dim l_str_lugar As String = f_str_nombre("lugar")
            Dim l_int_perfil As Integer = f_int_crearPerfil(f_str_nombre("pq"), {c_int_inicio, 11, 173, 1052})
            Dim l_int_bloque As Integer = f_int_crearBloque(l_int_perfil, f_str_nombre("Equipos "), "equ_equipo", True, 1)
            s_ejecutar("insert into gui_detalleBloqueHome (eid, uid, active, id_bloqueHome, detalleBloqueHome, tipoCampo, tipoBloqueHome, orden, itemsTab, estrategiaFecha) values ('01', '', 1, @b, 'ubicacion', 5, 2, 1, 5, 0)", "@b", l_int_bloque)
            Assert.Equal("", New capadatos.samm_datos.seg_perfil_bloqueHome(1).f_str_actualizarXperfil({l_int_bloque}, l_int_perfil, "01", ""))
            For Each l_str_sufijo As String In {"A", "A", "B"}
                s_ejecutar("insert into equ_equipo (eid, uid, active, equipo, ubicacion) values ('01', '', 1, 'equipo', @u)", "@u", l_str_lugar & l_str_sufijo)
            Next
            Dim l_str_usuario As String = f_str_nombre("iq")
            f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Dim l_fnc_registros = Function(p_str_html As String) Regex.Match(p_str_html, "griPrincipal_lbl_NumeroRegistros_vistaVertical"">(\d*)<").Groups(1).Value
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")
                Dim l_str_enlace As String = WebUtility.HtmlDecode(Regex.Match(l_str_html, "href=""[^""]*?(/forms/equ/equ_equipo\.aspx\?qry=[^""]*)""[^>]*>" & l_str_lugar & "A<").Groups(1).Value)

                l_str_html = l_obj.f_str_get(l_str_enlace)

                Assert.Equal("2", l_fnc_registros(l_str_html))
                Assert.Contains(l_str_lugar & "A", l_str_html)
                Assert.DoesNotContain(l_str_lugar & "B", l_str_html)
                Assert.Equal(l_fnc_registros(l_obj.f_str_get("/forms/equ/equ_equipo.aspx")), l_fnc_registros(l_obj.f_str_get("/forms/equ/equ_equipo.aspx?qry=1%3D0")))
            End Using
        End Sub

        ' Un campo de bloque abierto por su id (?id=) muestra su nombre y su orden de resultados, no la página de error:
        ' la lista de órdenes se llena antes de usarla, aunque la página enlace el registro antes de que el control cargue.
        <Fact>
        Public Sub CampoDelBloque_AbiertoPorSuId_MuestraElRegistro()
            Dim l_obj_campo As New capadatos.samm_datos.gui_detalleBloqueHome(1)
            l_obj_campo.a_str_detalleBloqueHome = f_str_nombre("campo")
            l_obj_campo.a_str_detalleBloqueHome_codigo = l_obj_campo.a_str_detalleBloqueHome
            l_obj_campo.a_int_ordenResultados = samm_logica.enu_ordenDetalle.AutomaticoDescendente
            Assert.Equal("", l_obj_campo.f_strInsertar("", "01"))
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()

                Dim l_str_html As String = l_obj.f_str_get("/forms/gui/gui_detalleBloqueHome.aspx?id=" & l_obj_campo.a_int_id)

                Assert.Equal("/forms/gui/gui_detalleBloqueHome.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches("value=""" & l_obj_campo.a_str_detalleBloqueHome & """[^>]*_txt_detalleBloqueHome""", l_str_html)
                Assert.Contains("<option selected=""selected"" value=""2"">", l_str_html)
            End Using
        End Sub

        ' Con un envío de correo de visitas configurado, las páginas llaman iniciarVisitas(), que sus scripts definen.
        <Fact>
        Public Sub CorreoDeVisitas_LaPaginaDefineLaFuncionQueLlama()
            Dim l_str_codigo As String = f_str_nombre("6_")
            s_ejecutar("insert into gen_envioCorreo (eid, uid, active, envioCorreo, envioCorreo_codigo, estrategia) values ('01', '', 1, 'visitas', @c, 1)", "@c", l_str_codigo)
            Try
                Using l_obj As New ClienteSitio()
                    l_obj.f_str_crearTicket()

                    Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")

                    Assert.Contains("iniciarVisitas();", l_str_html)
                    Assert.Contains("function iniciarVisitas(", l_obj.f_str_scriptsPagina(l_str_html))
                    Assert.Contains("PageMethods.s_enviaCorreoVisitas(", l_obj.f_str_scriptsPagina(l_str_html))
                End Using
            Finally
                s_ejecutar("update gen_envioCorreo set active = 0, estrategia = 0 where envioCorreo_codigo = @c", "@c", l_str_codigo)
            End Try
        End Sub

        ' Las imágenes del ingreso y del inicio se sirven desde los recursos en /images/login/samm.aspx?k=.
        <Fact>
        Public Sub ImagenesDeRecursos_SeSirvenComoImagen()
            Using l_obj As New ClienteSitio()
                For Each l_str_k As String In {"1", "2", "3"}
                    Dim l_str_imagen As String = l_obj.f_str_get("/images/login/samm.aspx?k=" & l_str_k)

                    Assert.Equal(200, l_obj.a_int_estado)
                    Assert.NotEqual("", l_str_imagen)
                    Assert.DoesNotContain("<html", l_str_imagen)
                Next
            End Using
        End Sub

    End Class

End Namespace
