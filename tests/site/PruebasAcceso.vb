Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.acceso

    ''' <summary>Filas y llamadas propias de las pruebas de acceso e inicio sobre el sitio en marcha.</summary>
    Friend Module AyudaAcceso

        Friend Function f_str_nombre(ByVal p_str_prefijo As String) As String
            Return p_str_prefijo & Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function

        Private Function f_obj_comando(ByVal p_obj_bd As Database, ByVal p_str_sql As String, ByVal p_objV() As Object) As DbCommand
            Dim l_obj_comando As DbCommand = p_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV.Length - 2 Step 2
                Dim l_obj_valor As Object = p_objV(l_int_i + 1)
                Dim l_obj_tipo As DbType = If(TypeOf l_obj_valor Is Integer, DbType.Int32, If(TypeOf l_obj_valor Is Date, DbType.DateTime, DbType.String))
                p_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV(l_int_i)), l_obj_tipo, l_obj_valor)
            Next
            Return l_obj_comando
        End Function

        ''' <summary>Valor escalar de una consulta parametrizada (pares nombre, valor).</summary>
        Friend Function f_obj_valor(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Return l_obj_bd.ExecuteScalar(f_obj_comando(l_obj_bd, p_str_sql, p_objV))
        End Function

        Friend Sub s_ejecutar(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object)
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            l_obj_bd.ExecuteNonQuery(f_obj_comando(l_obj_bd, p_str_sql, p_objV))
        End Sub

        Friend Function f_str_hash(ByVal p_str_clave As String) As String
            Return samcore.FabricaCriptografia.f_obj_obtenerCriptografia().f_str_crearHASH(p_str_clave)
        End Function

        ''' <summary>Usuario propio de la prueba (perfil administrador, empresa 01) con la clave dada; devuelve su id.</summary>
        Friend Function f_int_crearUsuario(ByVal p_str_usuario As String, ByVal p_str_clave As String, Optional ByVal p_str_codigo As String = Nothing, Optional ByVal p_int_perfil As Integer = 1) As Integer
            Dim l_obj As New capadatos.samm_datos.seg_usuario(1)
            l_obj.a_str_nombre = "Prueba " & p_str_usuario
            l_obj.a_str_usuario = p_str_usuario
            l_obj.a_str_email = p_str_usuario & "@prueba.local"
            l_obj.a_int_id_perfil = p_int_perfil
            l_obj.a_int_id_cargo = 1
            l_obj.a_bol_habilitado = True
            l_obj.a_bol_accesoActivo = True
            l_obj.a_str_clave = f_str_hash(p_str_clave)
            l_obj.a_str_usuario_codigo = If(p_str_codigo, p_str_usuario)
            Assert.Equal("", l_obj.f_strInsertar("", "01"))
            ' Preferencias vacías como las del usuario semilla: web.f_str_leerPreferencia no admite NULL.
            s_ejecutar("update seg_usuario set preferencias = '' where id = @id", "@id", l_obj.a_int_id)
            Return l_obj.a_int_id
        End Function

        ''' <summary>Perfil propio de la prueba con las funcionalidades (gui_funcionalidad) dadas; devuelve su id.</summary>
        Friend Function f_int_crearPerfil(ByVal p_str_perfil As String, ByVal p_intV_funcionalidades As Integer()) As Integer
            Dim l_obj As New capadatos.samm_datos.seg_perfil(1)
            l_obj.a_str_perfil = p_str_perfil
            l_obj.a_str_perfil_codigo = p_str_perfil
            l_obj.a_bol_mostrarBotones = True
            Assert.Equal("", l_obj.f_strInsertar("", "01"))
            Assert.Equal("", New capadatos.samm_datos.seg_perfil_funcionalidad(1).f_str_actualizarXperfil(p_intV_funcionalidades, l_obj.a_int_id, "01", ""))
            Return l_obj.a_int_id
        End Function

        ''' <summary>Sesión del usuario dado detrás de la verificación de licencia (ticket.aspx).</summary>
        Friend Sub s_entrar(ByVal p_obj As ClienteSitio, ByVal p_str_usuario As String, ByVal p_str_clave As String)
            Assert.StartsWith("ok|", p_obj.f_str_get("/forms/publica/ticket.aspx?u=" & Uri.EscapeDataString(p_str_usuario) & "&p=" & Uri.EscapeDataString(p_str_clave)))
        End Sub

        ''' <summary>GET con una cabecera propia (el sitio la ve como variable de servidor HTTP_&lt;nombre&gt;).</summary>
        Friend Function f_str_getConCabecera(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_cabecera As String, ByVal p_str_valor As String) As String
            Dim l_obj_manejador As New HttpClientHandler() With {.CookieContainer = p_obj.a_obj_cookies}
            Using l_obj_http As New HttpClient(l_obj_manejador)
                Dim l_obj_peticion As New HttpRequestMessage(HttpMethod.Get, ClienteSitio.SITIO & p_str_ruta)
                l_obj_peticion.Headers.TryAddWithoutValidation(p_str_cabecera, p_str_valor)
                Return l_obj_http.SendAsync(l_obj_peticion).Result.Content.ReadAsStringAsync().Result
            End Using
        End Function

        ''' <summary>Preferencias guardadas del usuario (seg_usuario.preferencias) como texto.</summary>
        Friend Function f_str_preferencias(ByVal p_int_usuario As Integer) As String
            Dim l_obj As Object = f_obj_valor("select preferencias from seg_usuario where id = @id", "@id", p_int_usuario)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Return ""
            Return Encoding.Default.GetString(CType(l_obj, Byte()))
        End Function

        ''' <summary>Carpeta de la copia del sitio en marcha (.run/site en la raíz del repositorio).</summary>
        Friend Function f_str_carpetaSitio() As String
            Dim l_obj_dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While l_obj_dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(l_obj_dir.FullName, "samm.slnx"))
                l_obj_dir = l_obj_dir.Parent
            End While
            Return Path.Combine(If(l_obj_dir Is Nothing, "", l_obj_dir.FullName), ".run", "site")
        End Function

        ''' <summary>Correo de la empresa 01 hacia el servidor SMTP de la prueba; devuelve la marca (uid) de las filas de gen_config (s_restaurarCorreo).</summary>
        Friend Function f_str_configurarCorreo(ByVal p_obj_escucha As TcpListener) As String
            Dim l_str_marca As String = f_str_nombre("m")
            Dim l_int_puerto As Integer = CType(p_obj_escucha.LocalEndpoint, IPEndPoint).Port
            For Each l_str_par As String() In {New String() {"correoServidor", "127.0.0.1"}, New String() {"correoPuerto", CStr(l_int_puerto)}, New String() {"correoRemitente", "samm@prueba.local"}}
                s_ejecutar("update gen_config set valor = @v, uid = @m where eid = '01' and modulo = 'otros' and config = @c", "@c", l_str_par(0), "@v", l_str_par(1), "@m", l_str_marca)
            Next
            Return l_str_marca
        End Function

        ''' <summary>Las filas de correo de la semilla vuelven a su valor (sin servidor, puerto 25).</summary>
        Friend Sub s_restaurarCorreo(ByVal p_str_marca As String)
            s_ejecutar("update gen_config set valor = case config when 'correoPuerto' then '25' else '' end, uid = '' where uid = @m", "@m", p_str_marca)
        End Sub

        ''' <summary>Servidor SMTP mínimo en 127.0.0.1: atiende una conversación y devuelve lo que recibió.</summary>
        Friend Function f_str_atenderSmtp(ByVal p_obj_escucha As TcpListener) As String
            Dim l_obj_recibido As New StringBuilder
            Using l_obj_cliente As TcpClient = p_obj_escucha.AcceptTcpClient()
                Dim l_obj_flujo As NetworkStream = l_obj_cliente.GetStream()
                Dim l_obj_lector As New StreamReader(l_obj_flujo, Encoding.ASCII)
                Dim l_obj_escritor As New StreamWriter(l_obj_flujo, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                l_obj_escritor.WriteLine("220 prueba")
                Dim l_bol_datos As Boolean = False
                Do
                    Dim l_str_linea As String = l_obj_lector.ReadLine()
                    If l_str_linea Is Nothing Then Exit Do
                    l_obj_recibido.AppendLine(l_str_linea)
                    If l_bol_datos Then
                        If l_str_linea = "." Then
                            l_bol_datos = False
                            l_obj_escritor.WriteLine("250 recibido")
                        End If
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
    End Module

    ''' <summary>
    ''' Acceso y sesión contra el sitio en marcha: recordar la clave, ingresos desde otras aplicaciones
    ''' (que siguen bajo la verificación de licencia), cambio de clave, preferencias y registro de errores del cliente.
    ''' </summary>
    Public Class PruebasAcceso

        ' La instalación de una sola empresa la nombra en el ingreso; un usuario deshabilitado no entra.
        <Fact>
        Public Sub Ingreso_UsuarioDeshabilitado_MuestraElMensajeYLaEmpresa()
            Dim l_str_usuario As String = f_str_nombre("ai")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            s_ejecutar("update seg_usuario set habilitado = 0 where id = @id", "@id", l_int_id)
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_ingresar(l_str_usuario, "Clave.17")

                Assert.Equal("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches("id=""lbl_unaEmpresa""[^>]*>Empresa 01<", l_str_html)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "usuarioNOactivo")))
                Assert.Equal("", l_obj.f_str_cookieAutenticacion())
            End Using
        End Sub

        ' El método de página de crossLogin manda una clave nueva de 7 letras al correo del usuario, guarda su hash y
        ' obliga a cambiarla.
        <Fact>
        Public Sub RecordarClave_EnviaLaClaveNuevaYObligaACambiarla()
            Dim l_str_usuario As String = f_str_nombre("ar")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Dim l_str_marca As String = f_str_configurarCorreo(l_obj_escucha)
            Try
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))
                Using l_obj As New ClienteSitio()
                    l_obj.f_str_get("/forms/publica/crossLogin.aspx?s=undefined&callback=x")

                    Dim l_str_respuesta As String = l_obj.f_str_metodoPagina("/forms/publica/crossLogin.aspx/f_str_enviarRecordarContrasena",
                                                                        "{""p_str_usuario"":""" & l_str_usuario & """,""p_str_correo"":""" & l_str_usuario & "@prueba.local""}")

                    Assert.Equal("{""d"":""" & ClienteSitio.f_str_textoRecurso("res_mensajes", "envioCorreo") & """}", l_str_respuesta)
                End Using
                Assert.True(l_tsk_servidor.Wait(10000))
                Dim l_str_correo As String = l_tsk_servidor.Result
                Assert.Contains("RCPT TO:<" & l_str_usuario & "@prueba.local>", l_str_correo)
                Dim l_obj_m As Match = Regex.Match(l_str_correo, "usuario " & l_str_usuario & ", clave (\S{7})\.")
                Assert.True(l_obj_m.Success, l_str_correo)
                Assert.Equal(f_str_hash(l_obj_m.Groups(1).Value), CStr(f_obj_valor("select clave from seg_usuario where id = @id", "@id", l_int_id)))
                Assert.True(CBool(f_obj_valor("select cambiarClave from seg_usuario where id = @id", "@id", l_int_id)))
            Finally
                l_obj_escucha.Stop()
                s_restaurarCorreo(l_str_marca)
            End Try
        End Sub

        ' El botón Recordar contraseña de crossLogin, con el correo enviado, muestra el aviso en el ingreso y no como error.
        <Fact>
        Public Sub RecordarClaveEnMarco_CorreoEnviado_MuestraElAvisoDeExito()
            Dim l_str_usuario As String = f_str_nombre("am")
            f_int_crearUsuario(l_str_usuario, "Clave.17")
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Dim l_str_marca As String = f_str_configurarCorreo(l_obj_escucha)
            Try
                Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))
                Using l_obj As New ClienteSitio()
                    Dim l_str_html As String = l_obj.f_str_get("/forms/publica/crossLogin.aspx?s=undefined&callback=x")
                    l_str_html = l_obj.f_str_post("/forms/publica/crossLogin.aspx", l_str_html, New Dictionary(Of String, String) From {
                        {"txtUsuario_Recordar", l_str_usuario}, {"txtEmail", l_str_usuario & "@prueba.local"}, {"__EVENTTARGET", "bti_recordar"}, {"__EVENTARGUMENT", ""}})

                    Dim l_str_texto As String = Regex.Escape(ClienteSitio.f_str_textoRecurso("res_mensajes", "envioCorreo"))
                    Assert.Matches("id=""lbl_mensaje_exitoso""[^>]*>" & l_str_texto & "<", l_str_html)
                    Assert.DoesNotMatch("id=""lbl_error_recordar""[^>]*>" & l_str_texto, l_str_html)
                End Using
            Finally
                l_obj_escucha.Stop()
                s_restaurarCorreo(l_str_marca)
            End Try
        End Sub

        ' En login.aspx, el mismo envío desde el ingreso, con el asunto y el remitente de la instalación.
        <Fact>
        Public Sub RecordarClaveDesdeElIngreso_EnviaElCorreoConSuAsunto()
            Dim l_str_usuario As String = f_str_nombre("al")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Dim l_str_marca As String = f_str_configurarCorreo(l_obj_escucha)
            Try
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))
                Using l_obj As New ClienteSitio()
                    Dim l_str_html As String = l_obj.f_str_get("/forms/publica/login.aspx")
                    l_str_html = l_obj.f_str_post("/forms/publica/login.aspx", l_str_html, New Dictionary(Of String, String) From {
                        {"txtUsuario_Recordar", l_str_usuario}, {"txtEmail", l_str_usuario & "@prueba.local"}, {"bti_recordar.x", "3"}, {"bti_recordar.y", "3"}})

                    Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "envioCorreo")))
                End Using
                Assert.True(l_tsk_servidor.Wait(10000))
                Dim l_str_correo As String = l_tsk_servidor.Result
                Assert.Contains("RCPT TO:<" & l_str_usuario & "@prueba.local>", l_str_correo)
                Assert.Contains("Subject: " & ClienteSitio.f_str_textoRecurso("res_controles", "recordarContrasea"), l_str_correo)
                Assert.Contains("MAIL FROM:<" & CStr(f_obj_valor("select valor from gen_config where config = 'emailSamm' and modulo = 'otros' and eid = '01'")) & ">", l_str_correo)
                Dim l_obj_m As Match = Regex.Match(l_str_correo, "usuario " & l_str_usuario & ", clave (\S{7})\.")
                Assert.True(l_obj_m.Success, l_str_correo)
                Assert.Equal(f_str_hash(l_obj_m.Groups(1).Value), CStr(f_obj_valor("select clave from seg_usuario where id = @id", "@id", l_int_id)))
            Finally
                l_obj_escucha.Stop()
                s_restaurarCorreo(l_str_marca)
            End Try
        End Sub

        ' En login.aspx, usuario y correo que no corresponden: no se envía nada y la clave sigue igual.
        <Fact>
        Public Sub RecordarClave_CorreoQueNoEsDelUsuario_NoCambiaLaClave()
            Dim l_str_usuario As String = f_str_nombre("an")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_get("/forms/publica/login.aspx")
                l_str_html = l_obj.f_str_post("/forms/publica/login.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"txtUsuario_Recordar", l_str_usuario}, {"txtEmail", "otro@prueba.local"}, {"bti_recordar.x", "3"}, {"bti_recordar.y", "3"}})

                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "noEnvioCorreo")))
            End Using
            Assert.Equal(f_str_hash("Clave.17"), CStr(f_obj_valor("select clave from seg_usuario where id = @id", "@id", l_int_id)))
            Assert.False(CBool(f_obj_valor("select cambiarClave from seg_usuario where id = @id", "@id", l_int_id)))
        End Sub

        ' LoginToken descifra usuario y clave con la llave de la licencia y los valida; la clave equivocada cuenta un
        ' intento fallido y la correcta tampoco abre sesión mientras la licencia no sea válida.
        <Fact>
        Public Sub IngresoConToken_ValidaElUsuarioYSigueBajoLaLicencia()
            Dim l_str_usuario As String = f_str_nombre("at")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Dim l_obj_cripto As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia()
            Dim l_str_llave As String = samcore.FabricaLicencia.f_obj_obtenerLicencia().f_str_obtenerLicencia(False)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_get("/forms/publica/LoginToken.aspx?aut=" & l_obj_cripto.f_str_encriptarAutenticacion(l_str_usuario, "otra", "tk", l_str_llave))
                Assert.Equal("1", CStr(f_obj_valor("select intentosfallidos from seg_usuario where id = @id", "@id", l_int_id)))

                l_obj.f_str_get("/forms/publica/LoginToken.aspx?aut=" & l_obj_cripto.f_str_encriptarAutenticacion(l_str_usuario, "Clave.17", "tk", l_str_llave))

                Assert.Equal("1", CStr(f_obj_valor("select intentosfallidos from seg_usuario where id = @id", "@id", l_int_id)))
                Assert.Equal(0, CInt(f_obj_valor("select count(*) from seg_sesion where id_usuario_creo = @id", "@id", l_int_id)))
                Assert.False(l_obj.f_str_get("/forms/publica/checkSession.aspx?u=x").StartsWith("ok|"))
            End Using
        End Sub

        ' Sin el parámetro aut la página responde sin error; la clave que lleva un numeral llega entera a la
        ' validación: no cuenta un intento fallido.
        <Fact>
        Public Sub IngresoConToken_ClaveConNumeral_NoCuentaIntentoFallido()
            Dim l_str_usuario As String = f_str_nombre("an")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Cla#ve.17")
            Dim l_obj_cripto As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia()
            Dim l_str_llave As String = samcore.FabricaLicencia.f_obj_obtenerLicencia().f_str_obtenerLicencia(False)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_get("/forms/publica/LoginToken.aspx")
                Assert.Equal(200, l_obj.a_int_estado)

                l_obj.f_str_get("/forms/publica/LoginToken.aspx?aut=" & l_obj_cripto.f_str_encriptarAutenticacion(l_str_usuario, "Cla#ve.17", "tk", l_str_llave))

                Assert.True(IsDBNull(f_obj_valor("select intentosfallidos from seg_usuario where id = @id", "@id", l_int_id)))
            End Using
        End Sub

        ' La entrada por la cabecera SCGID busca el código del usuario: sin usuario o con el código repetido lo dice;
        ' con un código único valida el usuario, que sigue sin sesión mientras la licencia no sea válida.
        <Fact>
        Public Sub IngresoPorCabecera_BuscaElCodigoDelUsuario()
            Dim l_str_codigo As String = f_str_nombre("cs")
            Dim l_str_usuario As String = f_str_nombre("as")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17", l_str_codigo)
            Using l_obj As New ClienteSitio()
                Assert.Contains("noExisteUsuario", f_str_getConCabecera(l_obj, "/forms/publica/sie_accede.aspx", "SCGID", f_str_nombre("no")))

                Dim l_str_html As String = f_str_getConCabecera(l_obj, "/forms/publica/sie_accede.aspx", "SCGID", l_str_codigo)

                Assert.DoesNotContain("noExisteUsuario", l_str_html)
                Assert.DoesNotContain("variosUsuariosConMismoCodigo", l_str_html)
                Assert.True(IsDBNull(f_obj_valor("select intentosfallidos from seg_usuario where id = @id", "@id", l_int_id)))
                Assert.False(l_obj.f_str_get("/forms/publica/checkSession.aspx?u=x").StartsWith("ok|"))

                f_int_crearUsuario(f_str_nombre("as"), "Clave.17", l_str_codigo)
                Assert.Contains("variosUsuariosConMismoCodigo", f_str_getConCabecera(l_obj, "/forms/publica/sie_accede.aspx", "SCGID", l_str_codigo))
            End Using
        End Sub

        ' La página de aterrizaje escribe la versión del programa y la de la base de datos en el pie.
        <Fact>
        Public Sub AterrizajeSIE_MuestraLasVersiones()
            Dim l_str_versionBD As String = CStr(f_obj_valor("select valor from gen_config where config = 'versionbd' and modulo = 'general' and eid = '01' and active = 1 order by id limit 1"))
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_get("/forms/publica/sie_autentica.aspx")

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Matches("ver\. [0-9.]+\[" & Regex.Escape(l_str_versionBD) & "\]", l_str_html)
            End Using
        End Sub

        ' El ingreso dentro del marco valida al usuario; con la licencia rechazada muestra el mensaje y no envía al
        ' sitio que lo llamó (callback) ni da ticket.
        <Fact>
        Public Sub IngresoEnMarco_ConLicenciaRechazada_NoVuelveAlLlamador()
            Dim l_str_usuario As String = f_str_nombre("ac")
            f_int_crearUsuario(l_str_usuario, "Clave.17")
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_get("/forms/publica/crossLogin.aspx?s=undefined&callback=" & Uri.EscapeDataString("http://127.0.0.1/llamador"))
                Assert.Contains("value=""http://127.0.0.1/llamador""", l_str_html)

                Dim l_str_mala As String = l_obj.f_str_post("/forms/publica/crossLogin.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"txt_login", l_str_usuario}, {"txt_pass", "otra"}, {"txt_urlCallback", "http://127.0.0.1/llamador"}, {"btn_login", "Ingresar"}})
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_mala, ClienteSitio.f_str_textoRecurso("res_mensajes", "noLogin")))

                l_str_html = l_obj.f_str_post("/forms/publica/crossLogin.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"txt_login", l_str_usuario}, {"txt_pass", "Clave.17"}, {"txt_urlCallback", "http://127.0.0.1/llamador"}, {"btn_login", "Ingresar"}})

                Assert.Matches("id=""lbl_mensaje""[^>]*>[^<]+<", l_str_html)
                Assert.False(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "noLogin")))
                Assert.DoesNotContain("?s=", l_str_html)
                Assert.Equal("", l_obj.f_str_cookieAutenticacion())
            End Using
        End Sub

        ' El marco manda a la página padre al llamador (callback) solo si es de este sitio.
        <Fact>
        Public Sub IngresoEnMarco_LlamadorDeOtroSitio_NoLoAbre()
            Using l_obj As New ClienteSitio()
                Assert.Contains("window.parent.location.href = 'http://127.0.0.1/llamador'", l_obj.f_str_get("/forms/publica/crossLogin.aspx?s=1&callback=" & Uri.EscapeDataString("http://127.0.0.1/llamador")))
                Assert.DoesNotContain("'http://otro.example/llamador'", l_obj.f_str_get("/forms/publica/crossLogin.aspx?s=1&callback=" & Uri.EscapeDataString("http://otro.example/llamador")))
            End Using
        End Sub

        ' Sin sesión, la sonda manda a la página padre a la dirección dada.
        <Fact>
        Public Sub SondaDeSesion_SinSesion_MandaALaDireccionDada()
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_get("/forms/publica/checkSession.aspx?u=" & Uri.EscapeDataString("http://127.0.0.1/otra"))

                Assert.DoesNotContain("ok|", l_str_html)
                Assert.Contains("window.parent.location.href = 'http://127.0.0.1/otra'", l_str_html)
            End Using
        End Sub

        ' La verificación JSON del sitio satélite pide aut y s; con un aut que no se puede descifrar no autentica.
        <Fact>
        Public Sub IngresoJSON_ContestaSiEstaAutenticado()
            Using l_obj As New ClienteSitio()
                Dim l_obj_sin As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(l_obj.f_str_get("/servicios/json/serv/Login.aspx"))
                Assert.Equal("Falta parametro 'aut' y/o 's'", CStr(l_obj_sin("mensaje")))

                Dim l_obj_json As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(l_obj.f_str_get("/servicios/json/serv/Login.aspx?aut=abc&s=" & f_str_nombre("s")))

                Assert.False(CBool(l_obj_json("autenticado")))
                Assert.False(CBool(l_obj_json("sessionActiva")))
                Assert.False(CBool(l_obj_json("accesoActivo")))
            End Using
        End Sub

        ' El sitio de reportes no recibe token mientras la licencia no sea válida, ni para el usuario 1.
        <Fact>
        Public Sub TokenDeReportes_ConLicenciaRechazada_NoDaToken()
            Using l_obj As New ClienteSitio()
                Dim l_int_sesiones As Integer = CInt(f_obj_valor("select count(*) from seg_sesion"))

                Dim l_obj_json As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(l_obj.f_str_get("/forms/publica/mirezo.aspx?u=admin&p=admin"))

                Assert.Equal("", CStr(l_obj_json("token")))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "licenciaInvalida"), CStr(l_obj_json("nombre")))
                Assert.Equal(l_int_sesiones, CInt(f_obj_valor("select count(*) from seg_sesion")))
                Assert.Equal("", l_obj.f_str_cookieAutenticacion())
            End Using
        End Sub

        ' Mi cuenta: con la clave anterior correcta guarda el hash de la nueva y quita la obligación de cambiarla.
        <Fact>
        Public Sub CambiarClave_GuardaLaNueva()
            Dim l_str_usuario As String = f_str_nombre("ak")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            s_ejecutar("update seg_usuario set cambiarClave = 1 where id = @id", "@id", l_int_id)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/cambiarclave.aspx")
                Assert.Contains("value=""" & l_str_usuario & """", l_str_html)

                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$txt_claveAnterior", "Clave.17"}, {"ctl00$cph_general$txt_nuevaClave", "Nueva#Clave22"},
                    {"ctl00$cph_general$txt_confirmarClave", "Nueva#Clave22"}, {"ctl00$cph_general$btn_guardar.x", "4"}, {"ctl00$cph_general$btn_guardar.y", "4"}})

                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")))
            End Using
            Assert.Equal(f_str_hash("Nueva#Clave22"), CStr(f_obj_valor("select clave from seg_usuario where id = @id", "@id", l_int_id)))
            Assert.False(CBool(f_obj_valor("select cambiarClave from seg_usuario where id = @id", "@id", l_int_id)))
        End Sub

        ' La página avisa las reglas de la clave que la pestaña de seguridad de los parámetros guarda (exigeMayusculas).
        <Fact>
        Public Sub CambiarClave_AvisaLasReglasDeLosParametros()
            s_ejecutar("update gen_config set valor = '1' where eid = '01' and modulo = 'seguridad' and config = 'exigeMayusculas'")
            Try
                Using l_obj As New ClienteSitio()
                    l_obj.f_str_crearTicket()
                    Dim l_str_html As String = l_obj.f_str_get("/forms/general/cambiarclave.aspx")
                    Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "contraseñaMayuscula")))
                End Using
            Finally
                s_ejecutar("update gen_config set valor = '0' where eid = '01' and modulo = 'seguridad' and config = 'exigeMayusculas'")
            End Try
        End Sub

        ' Con la clave anterior equivocada no cambia nada.
        <Fact>
        Public Sub CambiarClave_ConLaAnteriorEquivocada_NoLaCambia()
            Dim l_str_usuario As String = f_str_nombre("ak")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/cambiarclave.aspx")

                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$txt_claveAnterior", "otra"}, {"ctl00$cph_general$txt_nuevaClave", "Nueva#Clave22"},
                    {"ctl00$cph_general$txt_confirmarClave", "Nueva#Clave22"}, {"ctl00$cph_general$btn_guardar.x", "4"}, {"ctl00$cph_general$btn_guardar.y", "4"}})

                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "contraseñaIncorrecta")))
            End Using
            Assert.Equal(f_str_hash("Clave.17"), CStr(f_obj_valor("select clave from seg_usuario where id = @id", "@id", l_int_id)))
        End Sub

        ' Con una empresa hija, la cabecera ofrece las empresas del usuario y elegir otra la vuelve la empresa de la
        ' sesión (la lista queda en la elegida al recargar); las páginas que leen parámetros abren con los de la empresa padre.
        <Fact>
        Public Sub CambiarEmpresa_DesdeLaCabecera()
            Dim l_obj_empresa As New capadatos.samm_datos.gen_empresa(1)
            ' Código numérico como los de la instalación: FormularioASPX.s_validarPermisosASPX pasa la empresa por un Integer.
            l_obj_empresa.a_str_codigo = "01" & New Random().Next(100000, 999999).ToString()
            l_obj_empresa.a_str_empresa = "Hija " & l_obj_empresa.a_str_codigo
            l_obj_empresa.a_int_id_empresa = 1
            Assert.Equal("", l_obj_empresa.f_strInsertar("", "01"))
            Try
                Using l_obj As New ClienteSitio()
                    l_obj.f_str_crearTicket()
                    Dim l_str_html As String = l_obj.f_str_get("/forms/general/inicio.aspx")
                    Assert.Matches("<option selected=""selected"" value=""01"">", l_str_html)
                    Assert.Contains("value=""" & l_obj_empresa.a_str_codigo & """>", l_str_html)

                    l_str_html = l_obj.f_str_post("/forms/general/inicio.aspx", l_str_html, New Dictionary(Of String, String) From {
                        {"__EVENTTARGET", "ctl00$Cabecera1$drpEmpresa"}, {"__EVENTARGUMENT", ""}, {"ctl00$Cabecera1$drpEmpresa", l_obj_empresa.a_str_codigo}})

                    Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                    Assert.Contains("<option selected=""selected"" value=""" & l_obj_empresa.a_str_codigo & """>", l_str_html)

                    ' la hija no tiene parámetros propios: una página que los lee toma los de su empresa padre
                    l_str_html = l_obj.f_str_get("/forms/cat/cat_marca.aspx")
                    Assert.Equal("/forms/cat/cat_marca.aspx", l_obj.f_str_rutaFinal())
                    Assert.Contains("<option selected=""selected"" value=""" & l_obj_empresa.a_str_codigo & """>", l_str_html)
                    ' también las que leen la tabla de parámetros directamente (la OT lee PermitirServicioProspecto al abrir)
                    l_obj.f_str_get("/forms/doc/doc_documento_ot.aspx")
                    Assert.Equal("/forms/doc/doc_documento_ot.aspx", l_obj.f_str_rutaFinal())
                End Using
            Finally
                s_ejecutar("delete from gen_empresa where id = @id", "@id", l_obj_empresa.a_int_id)
            End Try
        End Sub

        ' La disposición de pantalla alterna entre 0 y 1 en las preferencias del usuario.
        <Fact>
        Public Sub Preferencia_DisposicionDePantalla_Alterna()
            Dim l_str_usuario As String = f_str_nombre("ap")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_json As String = "{""p_str_preferencia"":""samm_disposicionPantalla"",""p_str_valor"":""""}"

                Assert.Equal("{""d"":null}", l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/s_creaPreferencia", l_str_json))
                Assert.Contains(":preferencia:samm_disposicionPantalla=valor=0", f_str_preferencias(l_int_id))

                l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/s_creaPreferencia", l_str_json)
                Assert.Contains(":preferencia:samm_disposicionPantalla=valor=1", f_str_preferencias(l_int_id))
            End Using
        End Sub

        ' El filtro y el orden de una grilla se guardan en la preferencia de la página; la segunda vez cuenta el uso.
        <Fact>
        Public Sub Preferencia_FiltroDeGrilla_SeGuardaYCuentaLosUsos()
            Dim l_str_usuario As String = f_str_nombre("ap")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            Dim l_str_json As String = "{""p_str_preferencias"":""pagPrueba;::;estado;::;abierto;::;fecha desc"",""usu"":""" & l_int_id & """}"
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Assert.Equal("{""d"":""fecha desc""}", l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/s_guardaPreferencia", l_str_json))
                Assert.Contains(":preferencia:pagPrueba=valor=estado,1,abierto,fecha desc," & l_int_id & "|", f_str_preferencias(l_int_id))
            End Using
            ' La sesión guarda las preferencias que leyó al empezar; la sesión siguiente ve el uso anterior.
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/s_guardaPreferencia", l_str_json.Replace("fecha desc", "nombre asc"))
                Assert.Contains(":preferencia:pagPrueba=valor=estado,2,abierto,nombre asc," & l_int_id & "|", f_str_preferencias(l_int_id))
            End Using
        End Sub

        ' "eliminar preferencias" de mi cuenta pide confirmación y, al aceptar, vacía las preferencias del usuario (recientes del menú).
        <Fact>
        Public Sub EliminarPreferencias_ConConfirmacion_LasVacia()
            Dim l_str_usuario As String = f_str_nombre("ae")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "Clave.17")
            s_ejecutar("update seg_usuario set preferencias = @p where id = @id", "@p", ":preferencia:samm_menuReciente=valor=Reciente,1,#1,../../x,1|", "@id", l_int_id)
            Using l_obj As New ClienteSitio()
                s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/cambiarclave.aspx")
                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$Tabs$lnk_preferencias"}, {"__EVENTARGUMENT", ""}})
                l_str_html = l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$apariencia1$btn_eliminar.x", "3"}, {"ctl00$cph_general$apariencia1$btn_eliminar.y", "3"}})
                Dim l_obj_m As Match = Regex.Match(l_str_html, "<input type=""image"" name=""(ctl00\$cph_general\$popup1\$[^""]+)""[^>]*aceptar\.jpg")
                Assert.True(l_obj_m.Success)
                Assert.Contains("Reciente,1", f_str_preferencias(l_int_id))

                l_obj.f_str_post("/forms/general/cambiarclave.aspx", l_str_html, New Dictionary(Of String, String) From {
                    {l_obj_m.Groups(1).Value & ".x", "3"}, {l_obj_m.Groups(1).Value & ".y", "3"}})
            End Using
            Dim l_str_preferencias As String = f_str_preferencias(l_int_id)
            Assert.Contains(":preferencia:samm_menuReciente=valor=", l_str_preferencias)
            Assert.DoesNotContain("Reciente,1", l_str_preferencias)
            ' (las de enu_preferencias no se vacían aquí: la enumeración de samm_logica empieza en 1 y el recorrido en 0)
        End Sub

        ' El error que informa el navegador queda en el registro del día (plantillas/logs/<aaaaMMdd>.txt).
        <Fact>
        Public Sub ErrorDelCliente_QuedaEnElRegistro()
            Dim l_str_mensaje As String = f_str_nombre("errorCliente")
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()

                Assert.Equal("{""d"":null}", l_obj.f_str_metodoPagina("/forms/general/inicio.aspx/s_regError", "{""p_str_msg"":""" & l_str_mensaje & """}"))
            End Using
            Dim l_str_log As String = Path.Combine(f_str_carpetaSitio(), "plantillas", "logs", Now.ToString("yyyyMMdd") & ".txt")
            Assert.Contains("Error: " & l_str_mensaje, File.ReadAllText(l_str_log))
        End Sub

    End Class

End Namespace
