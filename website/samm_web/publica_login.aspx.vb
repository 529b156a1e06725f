' Runs the login page. On load it builds the user, license and cryptography services, shows a
' storage warning, registers client scripts and fills the company selector. On the login click it
' gets credentials, either decrypted from the posted "posx" field when the login encryption file
' exists or read from the text boxes, then validates them. A successful login closes the user's
' other session rows, fills several session keys with service URLs and scripts, creates the ticket
' and leaves through s_redireccionar. A separate flow resets a forgotten password by mailing a
' generated one and storing its hash only after the mail is sent.
Imports samcore
Imports System.Security.Cryptography
Imports samm_logica
Imports samm_logica.samm_notificacion
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports System.Net.Mail
Imports capadatos
Imports capadatos.samm_datos
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.IO
Imports System.Web.Caching
Imports System.Configuration
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class publica_login
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Filled by the factories in Page_Load; the click handlers run after Load, so they can use
    ''' these without null checks.
    ''' </summary>
    Private t_obj_usuario As IUsuario
    Private t_obj_licencia As ILicencia
    Private t_obj_criptografia As ICriptografia

    ''' <summary>
    ''' Shows whatever text the reset flow returns, whether it reports success or an error.
    ''' </summary>
    Protected Sub lnkEnviar_Datos_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_recordar.Click
        lblMensajeLogin.Text = f_str_enviarRecordarContrasena(txtUsuario_Recordar.Text, txtEmail.Text)
    End Sub

    ''' <summary>
    ''' Gives the physical path under the site root that Page_Load passes to the database size
    ''' lookup.
    ''' </summary>
    Public Function ObtenerRutaArchivos() As String
        Return HttpContext.Current.Server.MapPath("~") & "archivos"
    End Function
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' A new page instance is built for each request, so these checks create the three services
        ' on every load.
        If (t_obj_usuario Is Nothing) Then
            t_obj_usuario = FabricaUsuario.f_obtenerUsuario()
        End If

        If (t_obj_licencia Is Nothing) Then
            t_obj_licencia = FabricaLicencia.f_obj_obtenerLicencia
        End If

        If (t_obj_criptografia Is Nothing) Then
            t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia
        End If

        'Se muestra el mensaje cuando el tamaño de la base de datos, supera el umbral establecido en la configuración.
        Try
            Dim strRutaAplicacion As String = ObtenerRutaArchivos()
            ' A fresh user object from the factory reports the size, and .Result blocks until it
            ' is available. A failure here, or in the CDbl conversion below, reaches the Catch,
            ' which hides the alert.
            Dim tamanio As String = FabricaUsuario.f_obtenerUsuario.f_str_tamanioDB(strRutaAplicacion).Result
            Dim maxAlmacenamiento As Object = ConfigurationManager.AppSettings("maxAlmacenamiento")
            Dim pocAdvertenciaMaxAlmacenamiento As Object = ConfigurationManager.AppSettings("porcAdvertenciaMaxAlmacenamiento")

            If Not String.IsNullOrWhiteSpace(pocAdvertenciaMaxAlmacenamiento) And Not String.IsNullOrWhiteSpace(maxAlmacenamiento) Then
                ' The warning threshold is a percentage of the quota; for example a warning
                ' setting of 80 with a maximum of 1000 gives 800, so a reported size of 800 or
                ' more shows the alert.
                Dim porcAviso As Double = (pocAdvertenciaMaxAlmacenamiento / 100) * maxAlmacenamiento
                Dim doTamanio = CDbl(tamanio)

                If doTamanio >= porcAviso Then
                    'si rebasa la cuota, se muestra la alerta definida
                    trAlerta.Visible = True
                    mensaje.InnerText = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "gen_tamanio_sitio")
                Else
                    'si no rebasa la cuota, no se muestra nada
                    trAlerta.Visible = False
                    mensaje.InnerText = ""
                End If
            Else
                'si no existe algun valor (cuota o porcentaje de aviso) no se muestra nada
                trAlerta.Visible = False
            End If
        Catch ex As Exception
            trAlerta.Visible = False
        End Try

        ' The application version is appended as a query string so browsers fetch the scripts
        ' again when the version changes.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "BigInt", "../../js/Seguridad/BigInt.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Barrett", "../../js/Seguridad/Barrett.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "RSA", "../../js/Seguridad/RSA.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Validacion", "../../js/Seguridad/Validacion.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "MoverTabla_", "../../js/Interfaz/MoverTabla.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "general_", "../../js/Interfaz/general.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "cookies", "../../js/Interfaz/cookies.js?" & samm_logica.Aplicacion.f_str_version())

        ' Only the first GET resets the "Recordar" session table and loads the control texts and
        ' company list; postbacks keep what view state restored.
        If Not IsPostBack Then
            Dim t_dtt_datosPagina As New DataTable
            t_dtt_datosPagina.Columns.Add("pagina")
            t_dtt_datosPagina.Columns.Add("comentario")

            Session("Recordar") = t_dtt_datosPagina

            Dim t_str_userAgent = Request.ServerVariables("HTTP_USER_AGENT")
            If t_str_userAgent.Contains("PPC") And t_str_userAgent.Contains("Android") And t_str_userAgent.Contains("iPhone") Then
                Response.Redirect("mob_login.aspx")
            Else
                s_inicializarcontroles()
            End If
        End If

        ' Runs on every load, postback or not, so the login button keeps its client-side
        ' validation hook whenever the encryption file exists.
        s_inicializarControlesEncripcion()

    End Sub

    Private Sub s_inicializarControlesEncripcion()
        If (t_obj_criptografia.f_bol_existeArchivoEncripcionLogin) Then
            ' Points the button at the client validation script for this form when encrypted login
            ' is in use; otherwise the button posts the plain text boxes.
            btnIngresar.OnClientClick = "validateForm('" & form1.ClientID & "');"
        End If
    End Sub

    Protected Sub btnIngresar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btnIngresar.Click
        s_accionIngresar()
    End Sub

    ''' <summary>
    ''' Gets the credentials, validates them against the chosen company and then either shows an
    ''' error, logs a license failure, or finishes the login and redirects. Only
    ''' CryptographicException is caught here; the Finally block always clears the password box.
    ''' </summary>
    Private Sub s_accionIngresar()

        Dim t_str_usuario As String = ""
        Dim t_str_contrasena As String = ""
        Dim t_str_erroDesencripcion = ""
        ' Base address of the MVC site, read per company; when it is empty no window.open script
        ' is stored on success.
        Dim t_str_urlMVC = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.dirPlantilla.ToString(), "otros", web.f_str_empresaActual)

        Try
            If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then

                ' The decrypt call is given the empty user and password variables and the posted
                ' "posx" field. A non-empty return is error text, which skips validation and is
                ' shown through f_str_obtenerMensajeLogin.
                t_str_erroDesencripcion = t_obj_criptografia.f_str_desencriptarLogin(t_str_usuario, t_str_contrasena,
                                                                                     Request.Form.Item("posx"))
            Else
                t_str_usuario = txtUsuario.Text
                t_str_contrasena = txtContrasenia.Text
            End If

            web.s_cerrarSesioneshuerfanas

            If (t_str_erroDesencripcion = "") Then


                ' When the company list is hidden or has no selection, the default company is
                ' used. IIf evaluates both branches, so the default company is always looked up.
                Dim t_est_datosAutenticacion = t_obj_usuario.f_est_validarUsuario(t_str_usuario,
                                                                                  t_str_contrasena,
                                                                                  CStr(IIf(drpEmpresa.SelectedValue = "",
                                                                                          samm_logica.Aplicacion.f_str_EmpresaPorDefecto,
                                                                                          drpEmpresa.SelectedValue)),
                                                                                  Session.SessionID)

                ' A failed validation can still lead to a redirect: when the license is active and
                ' bln_sesionActiva is set, the ticket is created and the user is routed as if
                ' logged in.
                If Not t_est_datosAutenticacion.bln_autenticado Then

                    If (t_est_datosAutenticacion.str_mensaje <> String.Empty) Then
                        lblMensajeLogin.Text = f_str_obtenerMensajeLogin(t_est_datosAutenticacion.str_mensaje)
                    End If

                    If Not t_est_datosAutenticacion.bln_licenciaActiva Then
                        ' With an inactive license the raw service message is appended to the
                        ' daily log file as well as being shown.
                        s_registarEnServidorLocal(t_est_datosAutenticacion.str_mensaje)
                    Else

                        If (t_est_datosAutenticacion.bln_sesionActiva) Then
                            web.s_crearTicket(t_est_datosAutenticacion, drpEmpresa.SelectedValue)
                            s_redireccionar(t_est_datosAutenticacion)
                        End If

                    End If
                Else
                    ' Runs before any session keys are set, so only the session id just returned
                    ' stays unmarked for this user.
                    s_cerrarOtrasSesionesMismoUusario(t_est_datosAutenticacion.int_id_usuario, t_est_datosAutenticacion.int_id_sesion)
                    'se retorna la autorizacion que pueda ser enviada entre terceros
                    t_est_datosAutenticacion.str_mensaje = Convert.ToBase64String(
                        System.Text.Encoding.Default.GetBytes(t_str_usuario & ":" & t_str_contrasena))
                    ' Stores a ready-to-run window.open script that opens the MVC site's token
                    ' login with the encrypted credentials.
                    If Not String.IsNullOrEmpty(t_str_urlMVC) Then
                        Session.Add("urlMVC", "window.open('" & t_str_urlMVC & "/Login/AutenticacionXToken?aut=" & t_obj_criptografia.f_str_encriptarAutenticacion(t_str_usuario, t_str_contrasena, "", t_obj_licencia.f_str_obtenerLicencia(False)) & "','','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,width=10px,height=10px');")
                    End If

                    ' Looks for an active indicator report URL on the user's profile. The profile
                    ' id is a number from the validation result and is placed straight into the
                    ' filter text.
                    Dim lk_dtt_perfilFuncionalidad As DataTable = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("gui_funcionalidad_id_tipoFuncionalidad=3" _
                                                                            & " and gui_funcionalidad_nombreControl='rep_indicador'" _
                                                                            & " and id_perfil = " & t_est_datosAutenticacion.int_id_perfil _
                                                                            & " and (perfil_funcionalidad <> '' and perfil_funcionalidad is not null)" _
                                                                            & " and active = 1",
                                                                            "",
                                                                            "id,perfil_funcionalidad as URLreporte,id_perfil, seg_perfil_perfil, active", "")
                    ' Only the first matching row is used; when none matches, a urlREP left from
                    ' an earlier login in this session is cleared.
                    If lk_dtt_perfilFuncionalidad.Rows.Count() > 0 Then
                        Session.Add("authREP", "consumirWSRest('" & System.Web.HttpUtility.JavaScriptStringEncode(lk_dtt_perfilFuncionalidad.Rows(0).Item("URLreporte") & "/forms/publica//mirezo.aspx?u=" & Uri.EscapeDataString(t_str_usuario) & "&p=" & Uri.EscapeDataString(t_str_contrasena)) & "', 'GET', '', false);")
                        Session.Add("urlREP", lk_dtt_perfilFuncionalidad.Rows(0).Item("URLreporte"))
                    ElseIf (Session("urlREP") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session("urlREP"))) Then
                        Session("urlREP") = Nothing
                    End If

                    Dim t_str_urlreporte = ConfigurationManager.AppSettings("urlSAMMReportes")
                    ' When bln_maxUsuarios is set, none of the steps below run, so no ticket or
                    ' redirect happens and the page is shown again.
                    If Not t_est_datosAutenticacion.bln_maxUsuarios Then

                        ' The credentials are kept in session joined by "|||" and encrypted with
                        ' the license value.
                        Session.Add("dataAuth", t_obj_criptografia.f_str_encriptar(t_str_usuario & "|||" & t_str_contrasena, t_obj_licencia.f_str_obtenerLicencia(False)))

                        web.s_crearTicket(t_est_datosAutenticacion, drpEmpresa.SelectedValue)

                        'se genera el TOKEN, este se usará posteriormente para consumir algunos servicios web.
                        samm_logica.Aplicacion.f_str_ApiCredenciales(t_str_usuario, t_str_contrasena)

                        s_redireccionar(t_est_datosAutenticacion)

                    End If


                End If
            Else
                lblMensajeLogin.Text = f_str_obtenerMensajeLogin(t_str_erroDesencripcion)
            End If
        Catch excepcion As CryptographicException
            ' A cryptographic failure during decryption or token encryption is reported as an
            ' invalid license.
            lblMensajeLogin.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "licenciaInvalida")
        Finally
            txtContrasenia.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Turns a raw service message into the text shown to the user, checking the rules in a fixed
    ''' order. Example: a description of "Demasiados intentos fallidos." loses its spaces and dot,
    ''' becomes "demasiadosintentosfallidos" and maps to the wait message; a raw text containing
    ''' "(429)" maps to the same message.
    ''' </summary>
    Private Function f_str_obtenerMensajeLogin(ByVal p_str_mensaje As String) As String

        If String.IsNullOrWhiteSpace(p_str_mensaje) Then
            Return String.Empty
        End If

        Dim t_str_descripcion = f_str_obtenerDescripcionRespuestaJson(p_str_mensaje)
        Dim t_stc_comparadorCaseInsensitive = StringComparison.OrdinalIgnoreCase

        If System.Text.RegularExpressions.Regex.Replace(t_str_descripcion, "[^A-Za-z0-9]", String.Empty).ToLowerInvariant().Contains("demasiadosintentosfallidos") OrElse p_str_mensaje.IndexOf("(429)", t_stc_comparadorCaseInsensitive) >= 0 Then
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "esperaIntentoLogin")
        End If

        ' The license check needs both fragments in the description, so a text such as "La
        ' licencia X no es válida" matches.
        If t_str_descripcion.IndexOf("La licencia ", t_stc_comparadorCaseInsensitive) >= 0 AndAlso t_str_descripcion.IndexOf(" no es válida", t_stc_comparadorCaseInsensitive) >= 0 Then
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "licenciaInvalida")
        End If

        ' Failures reaching the license service, shown by the SWL call, URI format errors or
        ' remote server errors, all collapse to one resource message.
        If p_str_mensaje.IndexOf("Error al obtener el SWL", t_stc_comparadorCaseInsensitive) >= 0 OrElse p_str_mensaje.IndexOf("/obtenerSwl", t_stc_comparadorCaseInsensitive) >= 0 OrElse t_str_descripcion.IndexOf("URI no válido", t_stc_comparadorCaseInsensitive) >= 0 OrElse t_str_descripcion.IndexOf("formato del URI", t_stc_comparadorCaseInsensitive) >= 0 OrElse t_str_descripcion.IndexOf("servidor remoto", t_stc_comparadorCaseInsensitive) >= 0 Then
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorServicioLicencia")
        End If

        ' Any other description is shown as received, or as the generic message when the JSON had
        ' none.
        Return t_str_descripcion

    End Function

    ''' <summary>
    ''' Takes the text from the first "{" to the last "}", so 'Error (500): {"descripcion":"X"}'
    ''' yields "X". Text without braces comes back unchanged.
    ''' </summary>
    Private Function f_str_obtenerDescripcionRespuestaJson(ByVal p_str_mensaje As String) As String

        Dim t_int_inicioJson = p_str_mensaje.IndexOf("{"c)
        Dim t_int_finJson = p_str_mensaje.LastIndexOf("}"c)

        If t_int_inicioJson < 0 OrElse t_int_finJson <= t_int_inicioJson Then
            Return p_str_mensaje
        End If

        Try
            Dim t_obj_json = JObject.Parse(p_str_mensaje.Substring(t_int_inicioJson, (t_int_finJson - t_int_inicioJson) + 1))
            Dim t_obj_descripcion = t_obj_json("descripcion")

            ' A missing, null or blank "descripcion" falls through to the generic license service
            ' message, as does unparsable JSON. Other exception types propagate to the caller.
            If t_obj_descripcion IsNot Nothing AndAlso Not t_obj_descripcion.Type = JTokenType.Null AndAlso Not String.IsNullOrWhiteSpace(t_obj_descripcion.ToString()) Then
                Return t_obj_descripcion.ToString()
            End If
        Catch excepcion As JsonReaderException
            'Se retorna un mensaje general cuando el servicio no envia JSON valido.
        End Try

        Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorServicioLicencia")

    End Function

    ''' <summary>
    ''' Stores the validation message as the session token, clears cached preferences, sets up the
    ''' profile's site login script and then picks the target page.
    ''' </summary>
    Private Sub s_redireccionar(ByVal t_est_datosAutenticacion As samcore.est_VariablesAutenticacion)
        ' On the successful path this message was already replaced with the Base64 "user:password"
        ' text before this call.
        HttpContext.Current.Session("token") = t_est_datosAutenticacion.str_mensaje
        HttpContext.Current.Session("preferencias") = Nothing
        Dim lk_dtt_perfilFuncionalidad As DataTable = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_funcionalidad=1" _
                                                                            & " and id_perfil = " & t_est_datosAutenticacion.int_id_perfil _
                                                                            & " and (perfil_funcionalidad <> '' and perfil_funcionalidad is not null)" _
                                                                            & " and active = 1",
                                                                            "",
                                                                            "id,perfil_funcionalidad as URLreporte,id_perfil, seg_perfil_perfil, active", "")
        ' Same pattern as the report URL: the first active row for functionality 1 gives the site
        ' URL, and otherwise a stale urlSite is cleared.
        If lk_dtt_perfilFuncionalidad.Rows.Count() > 0 Then
            Session.Add("authSite", "consumirWSRest('" & lk_dtt_perfilFuncionalidad.Rows(0).Item("URLreporte") & "/servicios/json/serv/Login.aspx?aut=" & Request.Form.Item("posx") & "&s=" & Session.SessionID & "', 'GET', '', false);")
            Session.Add("urlSite", lk_dtt_perfilFuncionalidad.Rows(0).Item("URLreporte"))
            Dim t_url_site As String = lk_dtt_perfilFuncionalidad.Rows(0).Item("URLreporte")
        ElseIf (Session("urlSite") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session("urlSite"))) Then
            Session("urlSite") = Nothing
        End If

        Dim t_str_rutaReportePerfil As String = ConfigurationManager.AppSettings("reportePredeterminado")

        ' A configured default report takes priority over everything except a forced password
        ' change.
        If Not String.IsNullOrEmpty(t_str_rutaReportePerfil) AndAlso Not t_est_datosAutenticacion.bln_cambiarClave Then
            Response.Redirect("../" & t_str_rutaReportePerfil)
            Exit Sub
        End If

        ' Order after that: password change, then a local ReturnUrl, then the home-page
        ' preference, then the root. A preference value other than "1" or "2" matches no branch,
        ' so no redirect is made.
        If t_est_datosAutenticacion.bln_cambiarClave Then
            Response.Redirect("../general/cambiarclave.aspx")
        ElseIf Request.QueryString.Item("ReturnUrl") <> "" AndAlso f_bol_esUrlLocal(Request.QueryString.Item("ReturnUrl")) Then
            Response.Redirect(Request.QueryString.Item("ReturnUrl"))
        ElseIf web.f_str_leerPreferencia(enu_preferencias.PaginaInicio.ToString()) <> "" Then
            If web.f_str_leerPreferencia(enu_preferencias.PaginaInicio.ToString()) = "1" Then
                Response.Redirect("../../")
            End If
            If web.f_str_leerPreferencia(enu_preferencias.PaginaInicio.ToString()) = "2" Then
                Response.Redirect("../doc/documentoComentario.aspx")
            End If
        Else
            Response.Redirect("../../")
        End If
    End Sub

    Private Function f_bol_esUrlLocal(ByVal p_str_url As String) As Boolean
        If String.IsNullOrEmpty(p_str_url) Then Return False
        For Each t_chr As Char In p_str_url
            ' Control characters such as tabs or line breaks make the URL fail outright instead of
            ' being passed on to Response.Redirect.
            If Char.IsControl(t_chr) Then Return False
        Next
        Dim t_str_url As String = p_str_url.Replace("\"c, "/"c)
        If t_str_url.StartsWith("//") Then Return False
        Dim t_uri As Uri = Nothing
        Return Uri.TryCreate(t_str_url, UriKind.Relative, t_uri)
    End Function

    Private Sub s_linkDetalleVersion()
        lblPie.Text &= "<br/>ver. " & New web().strVersion()

    End Sub

    Private Sub s_registarEnServidorLocal(ByVal p_str_mensaje As String)

        ' One log file per day, named "ws" followed by the four-digit year and two-digit month and
        ' day, under the templates logs folder.
        Dim archivolog As String = Server.MapPath("../../plantillas/logs/ws" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt")

        ' Opened in append mode, so each failure adds to the day's file.
        Dim sw As New StreamWriter(archivolog, True)

        sw.WriteLine("ERROR en llamado a ws: " & " " & vbCrLf &
                     p_str_mensaje & vbCrLf)

        sw.WriteLine(vbCrLf)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Runs only on the first GET: sets the texts and the company selector, wires client-side panel
    ''' switching and shows the cookie notice when one is configured.
    ''' </summary>
    Public Sub s_inicializarcontroles()

        Dim t_Aplicacion As New samm_logica.Aplicacion

        txtUsuario.Focus()

        imgLogin.ImageUrl = "~/servicios/images/interfaz/login.png?k=1"
        lnk_volverIntentar.Text = samcore.Aplicacion.f_str_textoRecurso("res_controles", "seguirIntentando")
        lnkRecordarContrasena.Text = samcore.Aplicacion.f_str_textoRecurso("res_controles", "recordarContrasena")
        vlsRecordar.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")
        vls_login.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")
        revEmail.ErrorMessage = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "formatoCorreoIncorrecto")

        'CARGA INFORMACION DE EMPRESAS
        With t_Aplicacion
            ' A multi-company install shows the dropdown bound to company names and codes;
            ' otherwise the login needs exactly one configured company.
            If .f_bol_instalacionMultiempresa Then
                With drpEmpresa
                    drpEmpresa.Visible = True
                    lbl_unaEmpresa.Visible = False

                    .DataSource = t_Aplicacion.f_dtt_listadoEmpresas("")
                    .DataTextField = "empresa"
                    .DataValueField = "codigo"
                    .DataBind()
                End With
            Else

                drpEmpresa.Visible = False

                ' Zero companies, or more than one without the multi-company setting, disable the
                ' login button and show the fixed notice.
                If t_Aplicacion.f_dtt_listadoEmpresas("").Rows.Count = 1 Then
                    lbl_unaEmpresa.Text = t_Aplicacion.f_dtt_listadoEmpresas("")(0).Item("empresa")
                Else
                    lbl_unaEmpresa.Text = "$No hay empresas configuradas en esta base de datos"
                    btnIngresar.Enabled = False
                End If
            End If
        End With

        ' These handlers swap the login and reminder panels in the browser and return false, so no
        ' postback happens.
        lnk_volverIntentar.OnClientClick = "document.getElementById('" & pnl_login.ClientID & "').style.display='';"
        lnk_volverIntentar.OnClientClick += "document.getElementById('" & pnl_recordarContrasena.ClientID & "').style.display='none';"
        lnk_volverIntentar.OnClientClick += "document.getElementById('" & txtUsuario.ClientID & "').focus();"
        lnk_volverIntentar.OnClientClick += "return false;"

        lnkRecordarContrasena.OnClientClick = "document.getElementById('" & pnl_login.ClientID & "').style.display='none';"
        lnkRecordarContrasena.OnClientClick += "document.getElementById('" & pnl_recordarContrasena.ClientID & "').style.display='';"
        lnkRecordarContrasena.OnClientClick += "document.getElementById('" & txtUsuario_Recordar.ClientID & "').focus();"
        lnkRecordarContrasena.OnClientClick += "return false;"

        s_linkDetalleVersion()

        Dim textoAvisoCookies = f_obtenerHTMLAvisoCookies()
        ' Spaces and null characters are trimmed, so a notice file holding only those hides the
        ' cookie panel.
        If textoAvisoCookies.Trim(" "c, ChrW(0)).Length = 0 Then
            Me.cookies.Visible = False
        Else
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "avisoCookies", "checkUtilizarCookies();", True)
            Me.cookies.InnerHtml = textoAvisoCookies
            Me.cookies.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Looks up the user by name and email together. When found, it mails a new seven-character
    ''' password and stores its hash with a forced change only after the mail succeeds; an empty
    ''' string from the mail and update calls means success.
    ''' </summary>
    Public Function f_str_enviarRecordarContrasena(ByVal p_str_usuario As String, ByVal p_str_correo As String) As String
        Dim Correo As Correo = New Correo(samm_logica.Aplicacion.f_str_sitioWeb, web.f_str_empresaActual)

        Dim t_str_mensaje As String = ""

        ' Both values pass through f_str_AsegurarSQL before being placed in the filter text.
        Dim dtt_datosUsuarios As DataTable = seg_usuario.f_dttseg_usuarios("usuario='" & Seguridad.f_str_AsegurarSQL(p_str_usuario, False, enu_tipoConsulta.filtro) & "' AND email='" & Seguridad.f_str_AsegurarSQL(p_str_correo, False, enu_tipoConsulta.filtro) & "'", "", "", "")
        If dtt_datosUsuarios.Rows.Count > 0 Then
            Dim t_mensaje As MailMessage = New MailMessage()
            Dim t_datosMensaje As CorreoModel = New CorreoModel()
            Dim soporte As String
            Dim t_str_clave As String
            ' When several rows match, only the first user is used.
            Dim t_ue_usuario As New capadatos.samm_datos.seg_usuario(dtt_datosUsuarios.Rows(0)("id"), 0)
            t_datosMensaje.m_strV_destinatarios.Add(p_str_correo)
            t_mensaje.From = New MailAddress(samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.emailSamm.ToString(), "otros", web.f_str_empresaActual))
            t_mensaje.To.Add(p_str_correo)

            soporte = samm_logica.Aplicacion.f_str_correoSoporte()

            If Not String.IsNullOrWhiteSpace(soporte) Then
                ' The support address, when configured, gets a blind copy of the reminder mail.
                t_mensaje.Bcc.Add(soporte)
            End If

            t_mensaje.Subject = samcore.Aplicacion.f_str_textoRecurso("res_controles", "recordarContrasea")
            t_mensaje.IsBodyHtml = True
            t_datosMensaje.m_msg_mail = t_mensaje

            Dim strClavenueva As String = Seguridad.f_str_GenerarClave(7)
            t_str_clave = t_obj_criptografia.f_str_crearHASH(strClavenueva)

            ' The template receives the user name and the plain new password; only the hash is
            ' stored.
            t_str_mensaje = Correo.f_str_enviarEMail(t_datosMensaje, Resources.res_plantillaMail.cuerpo_recordarClave, {p_str_usuario, strClavenueva}, t_ue_usuario.a_int_id)

            ' If sending fails the stored password is left as it was, so the user can still log in
            ' with the old one.
            If t_str_mensaje = "" Then
                t_ue_usuario.a_str_clave = t_str_clave
                t_ue_usuario.a_bol_cambiarClave = True
                t_str_mensaje = t_ue_usuario.f_strActualizar(Nothing)

                If t_str_mensaje = "" Then
                    t_str_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "envioCorreo")
                Else
                    t_str_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & t_str_mensaje
                End If


            Else
                t_str_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & t_str_mensaje
            End If


        Else
            t_str_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo")
        End If
        Return t_str_mensaje

    End Function

    ''' <summary>
    ''' Sets every other session row of this user, excluding the current session id, to the
    ''' sesion_ok value. The filter skips rows that already hold it, so repeated logins do not
    ''' update them again.
    ''' </summary>
    Public Sub s_cerrarOtrasSesionesMismoUusario(ByVal p_int_idUsuario As Integer, ByVal p_int_idSesion As Integer)

        Dim dttSesiones As DataTable

        ' String.Format writes the enum member's name, so the filter compares against the same
        ' text that the loop stores.
        dttSesiones = seg_sesion.f_dttseg_sesiones(String.Format("sesion <> '{0}' and id_usuario_modifico = {1} and id <> {2}", enu_sesionOK.sesion_ok, p_int_idUsuario, p_int_idSesion), String.Empty, "id", web.f_str_empresaActual())

        For Each row As DataRow In dttSesiones.Rows
            Dim ue_sesion As New seg_sesion(row("id"), p_int_idUsuario)

            ue_sesion.a_str_sesion = enu_sesionOK.sesion_ok.ToString()

            ue_sesion.f_strActualizar(Nothing)
        Next

    End Sub

    Protected Function GetRSA_E() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.E)
    End Function
    Protected Function GetRSA_M() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.M)
    End Function
    Private Function GetRSA_D() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.D)
    End Function
    ''' <summary>
    ''' Returns "" unless encrypted login is active. With no posted challenge a new one is created.
    ''' A posted challenge still found in the cache also gets a fresh one, and any other posted
    ''' value is returned as it was.
    ''' </summary>
    Protected Function GetChallenge() As String
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            Dim challenge As String = Request.Form.Item("challenge")

            If challenge = "" Then
                Return CreateChallengeString()
            Else
                If CType(HttpContext.Current.Cache(challenge), Byte()) IsNot Nothing Then
                    Return CreateChallengeString()
                Else
                    Return challenge
                End If
            End If
        End If

        Return ""
    End Function
    Private Function CreateChallengeString() As String
        ' In VB the bound 64 is the upper index, so the array holds 65 bytes for the challenge to
        ' fill.
        Dim bytes(64) As Byte
        Dim strChallenge As String = ""

        t_obj_criptografia.s_createChallengeString(bytes, strChallenge)

        ' The challenge is kept with an absolute twenty-minute expiry and no sliding renewal.
        HttpContext.Current.Cache.Insert(strChallenge, bytes, Nothing, DateTime.Now.AddMinutes(20), Cache.NoSlidingExpiration)

        Return strChallenge
    End Function

    Private Sub RemoveChallengeString(ByVal challenge As String)
        HttpContext.Current.Cache.Remove(challenge)
    End Sub
    ''' <summary>
    ''' The notice comes from a file whose path is in the general config. A missing config row or an
    ''' unreadable file is caught and yields an empty string, which hides the notice.
    ''' </summary>
    Public Function f_obtenerHTMLAvisoCookies() As String
        Dim textoAviso As String = ""
        Dim valor = ""
        Try

            Dim rutaAviso As String = capadatos.samm_datos.gen_config.f_dttgen_configes("config = 'textoAvisoCookies' and modulo = 'general'", "", "valor", web.f_str_empresaActual()).Rows(0)(0)

            textoAviso = My.Computer.FileSystem.ReadAllText(rutaAviso)
            Return textoAviso
        Catch ex As Exception
            Return (valor)
        End Try

    End Function

    Protected Sub txtContrasenia_TextChanged(sender As Object, e As EventArgs) Handles txtContrasenia.TextChanged
    End Sub

    Protected Sub txtUsuario_TextChanged(sender As Object, e As EventArgs) Handles txtUsuario.TextChanged
    End Sub
End Class
End Namespace
