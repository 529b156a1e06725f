' Answers an authentication call with a JSON object holding "token" and "nombre", reading user
' (u), password (p) and token (t) from the query string. Page_Load may log the request through
' s_log, then checks the license and rejects with an empty token if that check fails. Otherwise it
' confirms an existing session token for the named user, or logs in afresh and returns the session
' id as the token. License or login error text goes through f_str_obtenerMensajeAutenticacion,
' which uses f_str_obtenerDescripcionRespuestaJson to pull a description from embedded JSON. Every
' path ends the response with Response.End, so no page markup is sent.
Imports capadatos
Imports samm_logica
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions
Imports website.samm_web

''' <summary>
''' Permite que WS verifique la autenticidad del usario MIREZO
''' </summary>
Partial Public Class forms_publica_mirezo
    Inherits System.Web.UI.Page
    Private Const c_str_licenciaBasica As String = "0000-0000-0000-0000-0000"

    Private Sub s_log()
        ' Logging happens only when the general parameter logServicios in section seguridad
        ' contains "mirezo".
        If Aplicacion.f_str_parametroGeneral("logServicios", "seguridad", "").Contains("mirezo") Then
            Dim str_ips As String = "IPs:"
            Dim str_ips_local As String = Request.UserHostAddress
            For i As Integer = 0 To str_ips_local.Length - 1
                Dim str_ip As String = str_ips_local(i)
                str_ips &= "" & str_ip & " "
            Next
            str_ips &= vbCrLf
            ' Masks the p and t query values, so "?u=ana&p=x1&t=ab" is logged as
            ' "?u=ana&p=***&t=***".
            str_ips &= Regex.Replace(Request.Url.AbsoluteUri, "([?&](p|t)=)[^&]*", "$1***", RegexOptions.IgnoreCase)
            ' The file name carries a timestamp down to ten-millionths of a second, so each
            ' request writes its own log file.
            web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/ws_mirezo_" & Now.ToString("yyyyMMddHHmmss.fffffff") & ".txt"), str_ips)
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        s_log()
        Dim str_usuario As String = ""

        If Request.QueryString("u") <> "" Then
            str_usuario = samcore.MiscelaneaBD.f_str_AsegurarSQL(Request.QueryString("u"), False)
        End If
        Dim str_password As String = ""
        If Request.QueryString("p") <> "" Then
            str_password = samcore.MiscelaneaBD.f_str_AsegurarSQL(Request.QueryString("p"), True)
        End If
        Dim str_token As String = ""
        ' A literal "null" token counts the same as no token.
        If Request.QueryString("t") <> "" And Request.QueryString("t") <> "null" Then
            str_token = samcore.MiscelaneaBD.f_str_AsegurarSQL(Request.QueryString("t"), True)
        End If


        Dim int_idUsuario As Integer = 0
        If str_usuario <> "" Then
            ' int_idUsuario stays 0 when no user name is given or no row matches; only the first
            ' matching row is used.
            Dim obj_dttseg_usuarios As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios("usuario='" & str_usuario & "'", "", "id", "")
            If obj_dttseg_usuarios.Rows.Count > 0 Then
                int_idUsuario = CInt(obj_dttseg_usuarios.Rows(0).Item("id"))
            End If
        End If

        Dim obj_licencia As samcore.ILicencia = samcore.FabricaLicencia.f_obj_obtenerLicencia()
        ' The basic-license case needs both user id 1 and a license equal to c_str_licenciaBasica,
        ' compared ignoring case; it skips the license update and the app-license check.
        Dim bln_licenciaBasica As Boolean = int_idUsuario = 1 AndAlso String.Equals(obj_licencia.f_str_obtenerLicencia(False), c_str_licenciaBasica, StringComparison.OrdinalIgnoreCase)
        ' A non-empty string back from the license update is treated as an error message.
        Dim str_mensajeLicencia As String = If(bln_licenciaBasica, String.Empty, obj_licencia.f_bol_actualizarvalorlicencia())

        ' Rejects when the update returned a message, or when a non-basic license fails
        ' f_bln_licenciaApp; the generic licenciaInvalida text is replaced by the mapped update
        ' message when there is one.
        If Not String.IsNullOrWhiteSpace(str_mensajeLicencia) OrElse (Not bln_licenciaBasica AndAlso Not obj_licencia.f_bln_licenciaApp()) Then
            Dim str_mensajeRespuesta As String = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "licenciaInvalida")
            If Not String.IsNullOrWhiteSpace(str_mensajeLicencia) Then
                str_mensajeRespuesta = f_str_obtenerMensajeAutenticacion(str_mensajeLicencia)
            End If
            Response.Clear()
            Response.ContentType = "application/json; charset=utf-8"
            Response.Write("{""token"":""""," & """nombre"":""" & str_mensajeRespuesta & """}")
            Response.[End]()
            Return
        End If

        ' Built up piece by piece; every branch below closes the object with a "nombre" value.
        Dim str_token_literal As String = "{""token"":"
        If Not IsPostBack Then
            If str_token <> "" Then
                Dim obj_dttseg_usuarios2 As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios("usuario='" & str_usuario & "'", "", "id", "")
                If obj_dttseg_usuarios2.Rows.Count > 0 Then
                    int_idUsuario = CInt(obj_dttseg_usuarios2.Rows(0).Item("id"))
                    ' A token counts only if exactly one session row has that value and was
                    ' created by the same user; otherwise it is cleared and a fresh login is
                    ' tried.
                    Dim obj_dttseg_sesion As DataTable = samm_datos.seg_sesion.f_dttseg_sesiones("sesion='" & str_token & "' and id_usuario_creo=" & int_idUsuario, "", "id,sesion", "")
                    If obj_dttseg_sesion.Rows.Count = 1 Then
                        str_token = obj_dttseg_sesion.Rows(0).Item("sesion")
                    Else
                        str_token = ""
                    End If
                Else
                    str_token = ""
                End If
            Else
                str_token = ""
            End If

            If str_token = "" Then
                If str_usuario <> "" And str_password <> "" Then
                    'Nuevo logueo
                    Dim obj_est_validacion As samcore.est_VariablesAutenticacion

                    ' On success the ASP.NET session id becomes the returned token, and
                    ' s_crearTicket records the authentication.
                    obj_est_validacion = samcore.FabricaUsuario.f_obtenerUsuario().f_est_validarUsuario(str_usuario, str_password, "01", Session.SessionID)
                    If obj_est_validacion.bln_autenticado Then
                        web.s_crearTicket(obj_est_validacion, "01")
                        str_token_literal += """" & Session.SessionID & """"
                        str_token_literal += ",""nombre"":"""
                        str_token_literal += New samm_datos.seg_usuario(obj_est_validacion.int_id_usuario, -1).a_str_nombre & """}"
                    Else
                        Dim str_mensajeVariables As String = String.Empty
                        If obj_est_validacion.str_mensaje <> String.Empty Then
                            str_mensajeVariables = f_str_obtenerMensajeAutenticacion(obj_est_validacion.str_mensaje)
                        End If
                        ' A failed login returns an empty token, with nombre holding the mapped
                        ' error text or staying empty.
                        str_token_literal += """"",""nombre"":""" & str_mensajeVariables & """}"
                    End If
                Else
                    'No esta autenticado
                    str_token_literal += """" & "" & """,""nombre"":""" & "" & """}"
                End If
            Else
                ' A confirmed token is echoed back with the user's name, and no password check is
                ' done.
                str_token_literal += """" & str_token & """"
                str_token_literal += ",""nombre"":"""
                str_token_literal += New samm_datos.seg_usuario(int_idUsuario, -1).a_str_nombre & """}"
            End If
        End If

        Response.Clear()
        Response.ContentType = "application/json; charset=utf-8"
        Response.Write(str_token_literal)
        Response.[End]()
    End Sub

    ''' <summary>
    ''' Turns raw login or license error text into a user-facing message. Checks run in a fixed
    ''' order: too-many-attempts first, then invalid license, then license-service errors. Anything
    ''' else returns the extracted description unchanged.
    ''' </summary>
    Private Function f_str_obtenerMensajeAutenticacion(ByVal p_str_mensaje As String) As String
        If String.IsNullOrWhiteSpace(p_str_mensaje) Then
            Return String.Empty
        End If

        Dim str_mensajeServicio As String = f_str_obtenerDescripcionRespuestaJson(p_str_mensaje)
        ' Letters and digits are kept and lowercased, so "Demasiados intentos fallidos." matches.
        ' Any "(429)" in the raw text also counts.
        Dim bln_esEsperaLogin As Boolean = Regex.Replace(str_mensajeServicio, "[^A-Za-z0-9]", String.Empty).ToLowerInvariant().Contains("demasiadosintentosfallidos") OrElse p_str_mensaje.IndexOf("(429)", StringComparison.OrdinalIgnoreCase) >= 0
        Dim bln_esLicenciaInvalida As Boolean = str_mensajeServicio.IndexOf("La licencia ", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso str_mensajeServicio.IndexOf(" no es válida", StringComparison.OrdinalIgnoreCase) >= 0
        ' Some patterns are tested on the raw text and others on the extracted description, since
        ' that extraction drops everything outside the braces.
        Dim bln_esErrorServicioLicencia As Boolean = p_str_mensaje.IndexOf("Error al obtener el SWL", StringComparison.OrdinalIgnoreCase) >= 0 OrElse p_str_mensaje.IndexOf("Error al actualizar datos del SWL", StringComparison.OrdinalIgnoreCase) >= 0 OrElse p_str_mensaje.IndexOf("/obtenerSwl", StringComparison.OrdinalIgnoreCase) >= 0 OrElse str_mensajeServicio.IndexOf("URI no válido", StringComparison.OrdinalIgnoreCase) >= 0 OrElse str_mensajeServicio.IndexOf("formato del URI", StringComparison.OrdinalIgnoreCase) >= 0 OrElse str_mensajeServicio.IndexOf("servidor remoto", StringComparison.OrdinalIgnoreCase) >= 0

        If bln_esEsperaLogin Then
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "esperaIntentoLogin")
        End If

        If bln_esLicenciaInvalida Then
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "licenciaInvalida")
        End If

        If bln_esErrorServicioLicencia Then
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorServicioLicencia")
        End If

        Return str_mensajeServicio
    End Function

    ''' <summary>
    ''' Takes the span from the first "{" to the last "}" and returns its "descripcion" property.
    ''' For 'Error: {"descripcion":"x"}' the result is "x". Text without a brace pair comes back as
    ''' it is.
    ''' </summary>
    Private Function f_str_obtenerDescripcionRespuestaJson(ByVal p_str_mensaje As String) As String
        Dim int_inicio As Integer = p_str_mensaje.IndexOf("{"c)
        Dim int_fin As Integer = p_str_mensaje.LastIndexOf("}"c)
        If int_inicio < 0 OrElse int_fin <= int_inicio Then
            Return p_str_mensaje
        End If

        Try
            Dim obj_token As JToken = JObject.Parse(p_str_mensaje.Substring(int_inicio, int_fin - int_inicio + 1))("descripcion")
            If obj_token IsNot Nothing AndAlso obj_token.Type <> JTokenType.Null AndAlso Not String.IsNullOrWhiteSpace(obj_token.ToString()) Then
                Return obj_token.ToString()
            End If
        Catch ex As JsonReaderException
        End Try

        ' Reached when the JSON cannot be read or "descripcion" is missing, null or blank.
        Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorServicioLicencia")
    End Function
End Class
