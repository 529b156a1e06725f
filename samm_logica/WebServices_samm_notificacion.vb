Namespace samm_notificacion
    Public Class WebServices
        ''' <summary>
        ''' Llama al API (método GET, POST, PATCH...) y devuelve el texto de la respuesta. Con p_bol_relativa la dirección
        ''' se toma relativa al appSetting urlAPI. Si se da una autorización se envía en el encabezado Authorization;
        ''' el cuerpo se envía como JSON. m_bol_exitoso indica si la respuesta fue 2xx; si no, se devuelve el texto del error.
        ''' </summary>
        Public Function f_str_consumirSAMMAPI(ByVal p_str_metodo As String, ByVal p_str_url As String, ByVal p_str_cuerpo As String, ByVal p_bol_relativa As Boolean, ByVal p_obj_autorizacion As Object) As String
            m_bol_exitoso = False
            Dim l_str_url As String = p_str_url
            If p_bol_relativa Then
                Dim l_str_base As String = If(Configuration.ConfigurationManager.AppSettings("urlAPI"), "")
                l_str_url = l_str_base.TrimEnd("/"c) & "/" & p_str_url.TrimStart("/"c)
            End If
            Try
                Dim l_obj_peticion As Net.HttpWebRequest = CType(Net.WebRequest.Create(l_str_url), Net.HttpWebRequest)
                l_obj_peticion.Method = p_str_metodo
                l_obj_peticion.Accept = "application/json"
                Dim l_str_autorizacion As String = f_str_valor(p_obj_autorizacion)
                If l_str_autorizacion <> "" Then l_obj_peticion.Headers(Net.HttpRequestHeader.Authorization) = l_str_autorizacion
                If Not String.IsNullOrEmpty(p_str_cuerpo) Then
                    Dim l_bytV As Byte() = Text.Encoding.UTF8.GetBytes(p_str_cuerpo)
                    l_obj_peticion.ContentType = "application/json; charset=utf-8"
                    l_obj_peticion.ContentLength = l_bytV.Length
                    Using l_obj_flujo As IO.Stream = l_obj_peticion.GetRequestStream()
                        l_obj_flujo.Write(l_bytV, 0, l_bytV.Length)
                    End Using
                End If
                Using l_obj_respuesta As Net.HttpWebResponse = CType(l_obj_peticion.GetResponse(), Net.HttpWebResponse)
                    Using l_obj_lector As New IO.StreamReader(l_obj_respuesta.GetResponseStream())
                        Dim l_str_texto As String = l_obj_lector.ReadToEnd()
                        m_bol_exitoso = CInt(l_obj_respuesta.StatusCode) >= 200 AndAlso CInt(l_obj_respuesta.StatusCode) < 300
                        Return l_str_texto
                    End Using
                End Using
            Catch ex As Net.WebException When ex.Response IsNot Nothing
                Using l_obj_lector As New IO.StreamReader(ex.Response.GetResponseStream())
                    Return l_obj_lector.ReadToEnd()
                End Using
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>La última llamada respondió con un código 2xx.</summary>
        Public Property m_bol_exitoso As Boolean
        ''' <summary>
        ''' Token del API de la aplicación para el usuario: llama a api/login/echouser de la dirección del API con autenticación
        ''' básica (usuario:clave) y devuelve la respuesta; "" si no hay dirección o la llamada falla.
        ''' </summary>
        Public Function f_str_authenticateApi(ByVal p_obj_urlApi As Object, ByVal p_str_usuario As String, ByVal p_str_clave As String) As String
            Dim l_str_url As String = f_str_valor(p_obj_urlApi)
            If l_str_url.Trim() = "" Then Return ""
            Dim l_str_respuesta As String = f_str_consumirSAMMAPI("POST", l_str_url.TrimEnd("/"c) & "/api/login/echouser", "", False,
                                                                 "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(p_str_usuario & ":" & p_str_clave)))
            Return If(m_bol_exitoso, l_str_respuesta, "")
        End Function
        Private ReadOnly m_str_sitioWeb As String
        Private ReadOnly m_str_eid As String
        Public Sub New()
        End Sub
        ''' <summary>Cliente del API de la aplicación para el sitio y la empresa dados.</summary>
        Public Sub New(ByVal p_str_sitioWeb As String, ByVal p_str_eid As String)
            m_str_sitioWeb = p_str_sitioWeb
            m_str_eid = p_str_eid
        End Sub
    End Class
End Namespace
