Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace sitio_pruebas

    ''' <summary>
    ''' Navegador mínimo para las pruebas del sitio en marcha (http://127.0.0.1:SAMM_PORT, copia de pruebas de start.sh --test):
    ''' cookies propias, sigue redirecciones y envía formularios ASP.NET con sus campos ocultos.
    ''' </summary>
    Friend Class ClienteSitio
        Implements IDisposable

        ''' <summary>El sitio en el puerto en que lo sirve start.sh (SAMM_PORT, 8080 si no está).</summary>
        Friend Shared ReadOnly SITIO As String = "http://127.0.0.1:" & If(String.IsNullOrEmpty(Environment.GetEnvironmentVariable("SAMM_PORT")), "8080", Environment.GetEnvironmentVariable("SAMM_PORT"))
        Friend ReadOnly a_obj_cookies As New CookieContainer()
        Private ReadOnly m_obj_http As HttpClient

        ''' <summary>Dirección final de la última respuesta (después de las redirecciones).</summary>
        Friend Property a_str_urlFinal As String = ""
        Friend Property a_int_estado As Integer
        ''' <summary>Content-Type de la última respuesta, como lo recibe el navegador.</summary>
        Friend Property a_str_tipoContenido As String = ""

        Friend Sub New()
            Dim l_obj_manejador As New HttpClientHandler()
            l_obj_manejador.CookieContainer = a_obj_cookies
            l_obj_manejador.AllowAutoRedirect = True
            m_obj_http = New HttpClient(l_obj_manejador)
            m_obj_http.Timeout = TimeSpan.FromMinutes(3)
            ' Como un navegador: el ingreso lee el agente de usuario.
            m_obj_http.DefaultRequestHeaders.TryAddWithoutValidation("User-Agent", "Mozilla/5.0 (X11; Linux x86_64) pruebas-sitio")
        End Sub

        Friend Function f_str_get(ByVal p_str_ruta As String) As String
            Return f_str_leer(m_obj_http.GetAsync(SITIO & p_str_ruta).Result)
        End Function

        ''' <summary>Envía el formulario de la página dada (campos ocultos de la página + los campos indicados); parcial: como lo envía
        ''' un UpdatePanel (X-MicrosoftAjax: Delta=true), y la respuesta es la parcial de ASP.NET AJAX.</summary>
        Friend Function f_str_post(ByVal p_str_ruta As String, ByVal p_str_html As String, ByVal p_dic_campos As Dictionary(Of String, String), Optional ByVal p_bol_parcial As Boolean = False) As String
            Dim l_lst As New List(Of KeyValuePair(Of String, String))
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*type=""hidden""[^>]*>", RegexOptions.IgnoreCase)
                Dim l_str_nombre As String = f_str_atributo(l_obj_m.Value, "name")
                If l_str_nombre <> "" AndAlso Not p_dic_campos.ContainsKey(l_str_nombre) Then
                    l_lst.Add(New KeyValuePair(Of String, String)(l_str_nombre, WebUtility.HtmlDecode(f_str_atributo(l_obj_m.Value, "value"))))
                End If
            Next
            For Each l_par In p_dic_campos
                l_lst.Add(l_par)
            Next
            ' El cuerpo se codifica aquí: FormUrlEncodedContent de Mono no admite campos de más de 64 KB (estado de vista grande)
            Dim l_str_cuerpo As String = String.Join("&", l_lst.Select(Function(p) WebUtility.UrlEncode(p.Key) & "=" & WebUtility.UrlEncode(p.Value)))
            Dim l_obj_pedido As New HttpRequestMessage(HttpMethod.Post, SITIO & p_str_ruta) With {.Content = New StringContent(l_str_cuerpo, Text.Encoding.UTF8, "application/x-www-form-urlencoded")}
            If p_bol_parcial Then l_obj_pedido.Headers.Add("X-MicrosoftAjax", "Delta=true")
            Return f_str_leer(m_obj_http.SendAsync(l_obj_pedido).Result)
        End Function

        ''' <summary>Llamada a un método de página como la hace ASP.NET AJAX: POST JSON a &lt;página&gt;/&lt;método&gt;; devuelve el JSON {"d":...}.</summary>
        Friend Function f_str_metodoPagina(ByVal p_str_ruta As String, ByVal p_str_json As String) As String
            Return f_str_leer(m_obj_http.PostAsync(SITIO & p_str_ruta, New StringContent(p_str_json, Text.Encoding.UTF8, "application/json")).Result)
        End Function

        Private Function f_str_leer(ByVal p_obj_respuesta As HttpResponseMessage) As String
            a_int_estado = CInt(p_obj_respuesta.StatusCode)
            a_str_urlFinal = p_obj_respuesta.RequestMessage.RequestUri.AbsoluteUri
            a_str_tipoContenido = If(p_obj_respuesta.Content.Headers.ContentType Is Nothing, "", p_obj_respuesta.Content.Headers.ContentType.ToString())
            Return p_obj_respuesta.Content.ReadAsStringAsync().Result
        End Function

        Private Shared Function f_str_atributo(ByVal p_str_etiqueta As String, ByVal p_str_atributo As String) As String
            Dim l_obj_m As Match = Regex.Match(p_str_etiqueta, "\b" & p_str_atributo & "=""([^""]*)""", RegexOptions.IgnoreCase)
            Return If(l_obj_m.Success, l_obj_m.Groups(1).Value, "")
        End Function

        ''' <summary>Los scripts que la página incluye (&lt;script src&gt;, relativos a la página), tal como los sirve el sitio, uno tras otro.</summary>
        Friend Function f_str_scriptsPagina(ByVal p_str_html As String) As String
            Dim l_obj_pagina As New Uri(a_str_urlFinal)
            Dim l_obj_texto As New Text.StringBuilder()
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<script[^>]*\ssrc=""([^""]+)""", RegexOptions.IgnoreCase)
                Dim l_obj_respuesta As HttpResponseMessage = m_obj_http.GetAsync(New Uri(l_obj_pagina, WebUtility.HtmlDecode(l_obj_m.Groups(1).Value))).Result
                If l_obj_respuesta.IsSuccessStatusCode Then l_obj_texto.AppendLine(l_obj_respuesta.Content.ReadAsStringAsync().Result)
            Next
            Return l_obj_texto.ToString()
        End Function

        ''' <summary>Ruta (sin consulta) de la dirección final.</summary>
        ''' <summary>
        ''' Funciones de cliente dadas que la página no llama (en un onclick, onchange...) o que ninguno de los scripts que carga
        ''' define, separadas por comas ("" si la página llama todas y sus scripts las definen).
        ''' </summary>
        Friend Function f_str_funcionesSinDefinir(ByVal p_str_html As String, ByVal ParamArray p_strV_funciones() As String) As String
            Dim l_str_js As String = f_str_scriptsPagina(p_str_html)
            Return String.Join(",", p_strV_funciones.Where(Function(f) Not WebUtility.HtmlDecode(p_str_html).Contains(f & "(") OrElse Not l_str_js.Contains("function " & f & "(")))
        End Function

        Friend Function f_str_rutaFinal() As String
            Return New Uri(a_str_urlFinal).AbsolutePath
        End Function

        ''' <summary>El texto está en la página, tal cual o codificado en HTML.</summary>
        Friend Shared Function f_bol_contieneTexto(ByVal p_str_html As String, ByVal p_str_texto As String) As Boolean
            Return p_str_html.Contains(p_str_texto) OrElse p_str_html.Contains(WebUtility.HtmlEncode(p_str_texto))
        End Function

        ''' <summary>El control de id dado se dibuja y ninguna fila abierta alrededor de él lleva display:none.</summary>
        Friend Shared Function f_bol_visible(ByVal p_str_html As String, ByVal p_str_id As String) As Boolean
            Dim l_int_pos As Integer = p_str_html.IndexOf("id=""" & p_str_id & """")
            If l_int_pos < 0 Then Return False
            Dim l_lst_filas As New List(Of String)
            For Each l_obj_m As Match In Regex.Matches(p_str_html.Substring(0, l_int_pos), "<tr\b[^>]*>|</tr>", RegexOptions.IgnoreCase)
                If Not l_obj_m.Value.StartsWith("</") Then
                    l_lst_filas.Add(l_obj_m.Value)
                ElseIf l_lst_filas.Count > 0 Then
                    l_lst_filas.RemoveAt(l_lst_filas.Count - 1)
                End If
            Next
            Return Not l_lst_filas.Any(Function(f) f.Contains("display:none"))
        End Function

        ''' <summary>La cookie de autenticación de formularios (.ASPXAUTH) del sitio, o "".</summary>
        Friend Function f_str_cookieAutenticacion() As String
            Dim l_obj_cookie As Cookie = a_obj_cookies.GetCookies(New Uri(SITIO))(".ASPXAUTH")
            Return If(l_obj_cookie Is Nothing OrElse l_obj_cookie.Expired, "", l_obj_cookie.Value)
        End Function

        ''' <summary>Ingreso por el formulario de login.aspx con usuario y contraseña.</summary>
        Friend Function f_str_ingresar(ByVal p_str_usuario As String, ByVal p_str_clave As String) As String
            Dim l_str_html As String = f_str_get("/forms/publica/login.aspx")
            Dim l_dic As New Dictionary(Of String, String) From {
                {"txtUsuario", p_str_usuario}, {"txtContrasenia", p_str_clave}, {"btnIngresar.x", "5"}, {"btnIngresar.y", "5"}}
            Return f_str_post("/forms/publica/login.aspx", l_str_html, l_dic)
        End Function

        ''' <summary>Sesión del usuario semilla detrás de la verificación de licencia (página de pruebas ticket.aspx).</summary>
        Friend Function f_str_crearTicket() As String
            Return f_str_get("/forms/publica/ticket.aspx?u=admin&p=admin")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_obj_http.Dispose()
        End Sub

        ''' <summary>Texto de un recurso del sitio (App_GlobalResources/&lt;archivo&gt;.resx); la llave si no está.</summary>
        Friend Shared Function f_str_textoRecurso(ByVal p_str_archivo As String, ByVal p_str_llave As String) As String
            Dim l_str_resx As String = Path.Combine(f_str_raizRepositorio(), "website", "App_GlobalResources", p_str_archivo & ".resx")
            If File.Exists(l_str_resx) Then
                For Each l_obj_dato As XElement In XDocument.Load(l_str_resx).Root.Elements("data")
                    If CStr(l_obj_dato.Attribute("name")) = p_str_llave AndAlso l_obj_dato.Element("value") IsNot Nothing Then
                        Return l_obj_dato.Element("value").Value
                    End If
                Next
            End If
            Return p_str_llave
        End Function

        Private Shared Function f_str_raizRepositorio() As String
            Dim l_obj_dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While l_obj_dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(l_obj_dir.FullName, "samm.slnx"))
                l_obj_dir = l_obj_dir.Parent
            End While
            Return If(l_obj_dir Is Nothing, "", l_obj_dir.FullName)
        End Function

        ''' <summary>Consulta escalar parametrizada sobre la base samm2008.</summary>
        Friend Shared Function f_obj_escalar(ByVal p_str_sql As String, ByVal p_str_parametro As String, ByVal p_str_valor As String) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            l_obj_bd.AddInParameter(l_obj_comando, p_str_parametro, DbType.String, p_str_valor)
            Return l_obj_bd.ExecuteScalar(l_obj_comando)
        End Function
    End Class

End Namespace
