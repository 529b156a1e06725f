' Logs a user in from the "aut" value (an encrypted login) and the "s" value (a session id), and
' answers with JSON holding four fields. Orphaned sessions are closed first. The decrypted
' credentials then go to the user validator. If validation succeeds, the profile's report URL and
' a client-side login call for it are stored in the ASP.NET session for later pages to use.
Imports Newtonsoft.Json

Imports samcore
Partial Class servicios_json_serv_Login
    Inherits System.Web.UI.Page

    Private m_objApp As samm_web.AppSamm
    Private t_obj_criptografia As ICriptografia
    Private t_obj_usuario As IUsuario

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The page object is created for each request, so these are obtained on every load through
        ' their factories.
        If t_obj_criptografia Is Nothing Then
            t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia
        End If

        If t_obj_usuario Is Nothing Then
            t_obj_usuario = FabricaUsuario.f_obtenerUsuario
        End If

        Dim jsonRespuesta As String = f_actualizarXToken()
        Response.Clear()
        Response.ContentType = "application/json; charset=utf-8"
        Response.Write(jsonRespuesta)
        Response.End()
    End Sub

    Private Function f_actualizarXToken() As String
        Dim str_autenticador As String = Request.QueryString("aut")
        Dim str_sesionActual As String = Request.QueryString("s")

        Dim str_usuario, str_contrasena As String

        Dim bln_sesionAbierta As Boolean = False
        Dim bln_accesoActivo As Boolean = False
        Dim bln_autenticado As Boolean = False
        Dim str_mensaje As String = "Falta parametro 'aut' y/o 's'"
        ' If either value is missing, every flag stays False and the message keeps its initial
        ' text.
        If Not String.IsNullOrEmpty(str_autenticador) And Not String.IsNullOrEmpty(str_sesionActual) Then

            ' The empty strings go to f_str_desencriptarLogin together with the token, and the
            ' code then uses them as the credentials. It goes on only when that call returns an
            ' empty string; otherwise the response keeps the defaults.
            str_usuario = "" : str_contrasena = ""
            samm_web.web.s_cerrarSesioneshuerfanas()
            If t_obj_criptografia.f_str_desencriptarLogin(str_usuario, str_contrasena, str_autenticador) = "" Then
                Dim ob_varAutenticacion As est_VariablesAutenticacion = t_obj_usuario.f_est_validarUsuario(str_usuario, str_contrasena, "01", str_sesionActual)
                bln_sesionAbierta = CBool(ob_varAutenticacion.bln_sesionActiva)
                bln_accesoActivo = CBool(ob_varAutenticacion.bln_accesoActivo)
                str_mensaje = ob_varAutenticacion.str_mensaje
                bln_autenticado = CBool(ob_varAutenticacion.bln_autenticado)

                ' Only an authenticated user gets the report session entries set.
                If ob_varAutenticacion.bln_autenticado Then
                    f_autenticarReporte(str_usuario, str_contrasena, ob_varAutenticacion.int_id_perfil)
                End If
            End If

        End If

        ' These key names are the JSON contract read by the caller, and the order of insertion is
        ' the order written.
        Dim dic_autenticado As New Dictionary(Of String, Object)
        dic_autenticado.Add("sessionActiva", bln_sesionAbierta)
        dic_autenticado.Add("accesoActivo", bln_accesoActivo)
        dic_autenticado.Add("autenticado", bln_autenticado)
        dic_autenticado.Add("mensaje", str_mensaje)

        Dim str_jsonRespuesta = JsonConvert.SerializeObject(dic_autenticado, Formatting.Indented)

        Return str_jsonRespuesta
    End Function

    ''' <summary>
    ''' Looks up the active report functionality ("rep_indicador", type 3) with a non-empty value
    ''' for the profile, using the first matching row as the report base URL. With no row, it only
    ''' clears "urlREP".
    ''' </summary>
    Private Sub f_autenticarReporte(ByVal p_str_usuario As String, ByVal p_str_contrasena As String, ByVal p_str_idPerfil As Integer)
        ' The profile id is an Integer, so only digits reach the filter text.
        Dim str_url As DataTable = capadatos.samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("gui_funcionalidad_id_tipoFuncionalidad=3 and gui_funcionalidad_nombreControl='rep_indicador' and id_perfil = " & p_str_idPerfil & " and (perfil_funcionalidad <> '' and perfil_funcionalidad is not null) and active = 1", "" _
                                                                                                                                            , "id,perfil_funcionalidad as URLreporte,id_perfil, seg_perfil_perfil, active", "")
        If str_url.Rows.Count > 0 Then
            ' Escaping keeps the credentials intact in the query, for example "a&b" becomes
            ' "a%26b".
            Dim str_urlAutenticacion As String = Convert.ToString(str_url.Rows(0).Item("URLreporte")) & "/forms/publica//mirezo.aspx?u=" & Uri.EscapeDataString(p_str_usuario) & "&p=" & Uri.EscapeDataString(p_str_contrasena)
            ' The JavaScript encoding escapes quotes so the URL stays inside the single-quoted
            ' literal of the stored script. Session.Add overwrites an existing key.
            Session.Add("authREP", "consumirWSRest('" & System.Web.HttpUtility.JavaScriptStringEncode(str_urlAutenticacion) & "', 'GET', '', false);")
            Session.Add("urlREP", str_url.Rows(0).Item("URLreporte"))
        Else
            If Not Session("urlREP") Is Nothing AndAlso Not String.IsNullOrEmpty(Session("urlREP")) Then
                Session("urlREP") = Nothing
            End If
        End If
    End Sub
End Class
