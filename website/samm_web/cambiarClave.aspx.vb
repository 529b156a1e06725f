' Code-behind for a user self-service page with three tabs: changing the password, editing the
' user's own details, and resetting saved preferences. Page_Init builds the tab links, and
' Page_Load resolves the cryptography helper, registers the client RSA scripts and reads the API
' settings on every request. A password save goes one of two ways: if no API URL is configured,
' s_guardarClave checks and rehashes the password locally; otherwise the three fields are sent as
' JSON in a PATCH to the service. The challenge and RSA helpers at the end give the markup the
' values the client scripts need to encrypt the passwords before posting.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports samcore
Imports System.Web
Imports System.Web.Caching
Imports Newtonsoft.Json.Linq
Imports System.Convert
Imports System.Text
Imports website.Resources
Namespace samm_web
Partial Class forms_general_cambiarClave
    Inherits FormularioASPX

    ''' <summary>
    ''' Created by Page_Load on every request, because page instances, and so these fields, are
    ''' rebuilt for each request.
    ''' </summary>
    Dim t_obj_criptografia As ICriptografia

    ''' <summary>
    ''' Stays empty unless the API settings supply a URL; btn_guardar_Click checks it to choose
    ''' between the local save and the API call.
    ''' </summary>
    Dim t_str_url As String = ""
    Dim t_str_token As String = ""
    Dim t_str_nombreUsuario As String = ""

#Region "Atributos"

    ''' <summary>
    ''' Kept in ViewState so the id survives postbacks. When it was never set, the Nothing read
    ''' converts to 0, which s_inicializarControlesInformacion treats as "no record loaded".
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal p_int_idRegistroSeleccionado As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_int_idRegistroSeleccionado
        End Set
    End Property

#End Region

#Region "Metodos Generador"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If t_obj_criptografia Is Nothing Then
            t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia
        End If
        ' Client scripts and the first tab are set up only on the first GET. Postbacks keep the
        ' active view through view state.
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "BigInt", "../../js/Seguridad/BigInt.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Barrett", "../../js/Seguridad/Barrett.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "RSA", "../../js/Seguridad/RSA.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Validacion", "../../js/Seguridad/Validacion.js?" & samm_logica.Aplicacion.f_str_version())

            s_enlazar("clave")
            Tabs.a_str_tabActivo = "clave"
        End If
        ' Runs on postbacks too, because t_str_url and t_str_token are read later in the same
        ' request by the save button handler.
        Call FormularioASPX.s_obtenerConfiguracionApiBasic(t_str_token, t_str_url, t_str_nombreUsuario)
        '/////creando div popup y popup confirmar
        popup = popup1
        s_inicializarControlesEncripcion()

        ' Shows the mandatory-change notice only when the company's security parameter is "1" and
        ' the current user is flagged to change the password.
        If (samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.seguridad.ToString, "seguridad", web.f_str_empresaActual) = "1") And New seg_usuario(web.f_int_usuarioActual(), web.f_str_empresaActual).a_bol_cambiarClave Then
            lbl_claveIncorrecta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "obligatoriaClave")
        End If
    End Sub

    ''' <summary>
    ''' Wraps the single object in a JArray. btn_guardar_Click strips the outer brackets again
    ''' before sending, so the body is only the object.
    ''' </summary>
    Private Function f_str_json() As String
        Dim json As New JArray
        Dim jsoncuerpo As New JObject

        jsoncuerpo.Add("claveAntigua", txt_claveAnterior.Text)
        jsoncuerpo.Add("claveNueva", txt_nuevaClave.Text)
        jsoncuerpo.Add("claveNuevaConfirmacion", txt_confirmarClave.Text)
        json.Add(jsoncuerpo)
        Return json.ToString
    End Function

    ''' <summary>
    ''' Tabs are created in Init so the dynamic LinkButtons exist before postback events are raised.
    ''' Created later, the Tab event for a clicked link would not fire.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        s_crearTabs()
    End Sub

    Protected Sub btn_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardar.Click
        If IsValid Then
            If t_str_url = "" Then
                s_guardarClave()
            Else
                Dim obj_wbs As New samm_logica.samm_notificacion.WebServices("", "")
                Dim str_json As String = f_str_json()
                Dim str_respuesta As String = ""
                ' Picks the current user's sessions whose value is not 'ok', newest id first, so
                ' row 0 is the most recent one.
                Dim dttseg_sesiones As DataTable = seg_sesion.f_dttseg_sesiones("sesion <> 'ok' and id_usuario_creo = " & web.f_int_usuarioActual, "id desc", "sesion", web.f_str_empresaActual)
                Dim baseBasicHeader As String = ""

                ' With a session row, its value is the Basic credential after "token@cronograma:".
                ' Without one, the configured token is used after "token@cambioClave:". Both are
                ' Base64-encoded with the default encoding.
                If dttseg_sesiones.Rows.Count > 0 Then
                    baseBasicHeader = "Basic " & ToBase64String(Encoding.Default.GetBytes("token@cronograma:" & dttseg_sesiones.Rows(0).Item("sesion").ToString))
                Else
                    baseBasicHeader = "Basic " + samm_logica.Miscelanea.f_str_stringToBase64("token@cambioClave:" & t_str_token, Encoding.Default)
                End If
                ' JArray.ToString yields "[ {...} ]". Substring(1, Length - 2) drops the first and
                ' last characters, so only the inner object and its surrounding whitespace are
                ' sent.
                str_respuesta = obj_wbs.f_str_consumirSAMMAPI("PATCH", "api/seg/cambiarClave", str_json.ToString().Substring(1, str_json.Length - 2), True, baseBasicHeader)

                ' m_bol_exitoso covers the call itself. The service's own status is the
                ' "respuesta" field, and only "200" counts as success and clears the fields.
                If obj_wbs.m_bol_exitoso Then
                    Dim str_res As JObject
                    str_res = JObject.Parse(str_respuesta)

                    If str_res("respuesta").ToString = "200" Then
                        lbl_claveIncorrecta.Text = str_res("descripcion")
                        s_limpiarControles()
                    Else
                        lbl_claveIncorrecta.Text = str_res("descripcion")
                    End If
                Else
                    ' When the call fails, the raw response text is shown instead of parsing it as
                    ' JSON.
                    lbl_claveIncorrecta.Text = str_respuesta
                End If
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If IsValid Then
            s_guardarFormulario()
        End If
    End Sub

    Protected Sub Tabs_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabs.Tab
        s_enlazar(CType(sender, website.samm_controles.tabs).a_str_tabActivo)
    End Sub

#End Region

#Region "Subs y funciones"

    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        ' Redirects to the site root after 2 seconds, but only when the label holds exactly the
        ' success resource text. s_guardarClave sets that text; the API path shows whatever
        ' description the service returns.
        If IsPostBack And lbl_claveIncorrecta.Text = res_mensajes.actualizacionSatisfactoria Then
            DirectCast(Page.Master, MasterPage).s_aplicarScript(Me, "window.setTimeout('redirectInicio()', 2000);function redirectInicio(){location.href='" & web.f_str_sitioWeb() & "';}", True)
        End If
    End Sub

    Private Sub s_inicializarControlesEncripcion()
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin() Then
            ' Only when the login encryption file exists does the button run client-side
            ' validation and encryption. Removing "_pan_formulario" from the panel's ClientID
            ' leaves the naming-container prefix the script uses to find the controls.
            btn_guardar.OnClientClick = "validateFormChangePassword_1('" & pan_formulario.ClientID.Replace("_pan_formulario", "") & "','" & txt_claveAnterior.ClientID & "','" & txt_nuevaClave.ClientID & "','" & txt_confirmarClave.ClientID & "','" & Seguridad.f_str_expresionRegularClaveSegura(web.f_str_empresaActual()) & "')"
        End If
    End Sub

#Region "Tabs"

    Private Sub s_crearTabs()
        s_crearLnk(lbl_titulo.Text, "clave")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "misdatos"), "informacion")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "preferencias"), "preferencias")
    End Sub

    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim mi_str_lnk As New LinkButton
        ' Turned off so switching tabs does not fire the password validators of the current view.
        mi_str_lnk.CausesValidation = False
        ' The ID is derived from the command, such as "lnk_clave", so it stays the same across
        ' requests and the postback maps to the same link.
        mi_str_lnk.ID = "lnk_" & p_str_comando
        mi_str_lnk.Text = p_str_texto
        mi_str_lnk.CommandName = "Tab"
        mi_str_lnk.CommandArgument = p_str_comando
        mi_str_lnk.Enabled = True
        Tabs.s_crearControlTab(mi_str_lnk)
    End Sub

    Private Sub s_enlazar(ByVal p_str_comando As String)
        ' View indices do not follow tab order: clave shows view 1, informacion view 0,
        ' preferencias view 2. Any other command leaves the view unchanged.
        Select Case p_str_comando
            Case "clave"
                s_enlazarClave()
                mvw_modulos.ActiveViewIndex = 1
            Case "informacion"
                s_enlazarTABInformacion()
                mvw_modulos.ActiveViewIndex = 0
            Case "preferencias"
                mvw_modulos.ActiveViewIndex = 2
        End Select
    End Sub

#End Region

#Region "TAB clave"
    Private Sub s_establecerMensajeError()
        Dim str_mensaje As String = ""
        Dim obj_usuario As New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)

        str_mensaje = website.Resources.res_mensajes.contraseñaMalConstruida & "<br />"

        ' These are string comparisons, so "1" > "0" is true and an empty parameter is not. Each
        ' rule that is switched on adds its line to the validator message.
        If samm_logica.Aplicacion.f_str_parametroGeneral("exigeMayusculas", "seguridad", obj_usuario.f_str_getEid) > "0" Then
            str_mensaje = str_mensaje & website.Resources.res_mensajes.contraseñaMayuscula & "<br />"
        End If
        If samm_logica.Aplicacion.f_str_parametroGeneral("exigeNumeros", "seguridad", obj_usuario.f_str_getEid) > "0" Then
            str_mensaje = str_mensaje & website.Resources.res_mensajes.contraseñaNumeros & "<br />"
        End If
        If samm_logica.Aplicacion.f_str_parametroGeneral("exigeSimbolos", "seguridad", obj_usuario.f_str_getEid) > "0" Then
            str_mensaje = str_mensaje & website.Resources.res_mensajes.contraseñaSimbolos
        End If
        revContrasenaSegura.ErrorMessage = str_mensaje

    End Sub

    Private Sub s_enlazarClave()
        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Sets the labels and validator messages from resources. It also takes the strong-password
    ''' pattern for the user's company from Seguridad, the same source the client validation uses.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim obj_usuario As New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
        Dim obj_seg_usuario As New seg_usuario(-1, -1)
        lbl_usuario.Text = samcore.Aplicacion.f_str_textoRecurso(enu_json.res_metadata.ToString, obj_seg_usuario.f_str_nombreColumna(enu_seg_usuario.usuario))
        lbl_claveAnterior.Text = samcore.Aplicacion.f_str_textoRecurso(enu_logs.res_etiquetas_seg.ToString, "contraseñaAnterior")
        lbl_nuevaClave.Text = samcore.Aplicacion.f_str_textoRecurso(enu_logs.res_etiquetas_seg.ToString, "nuevaContraseña")
        lbl_confirmarClave.Text = samcore.Aplicacion.f_str_textoRecurso(enu_logs.res_etiquetas_seg.ToString, "confirmarContraseña")
        rfv_claveAnterior.ErrorMessage = samcore.Aplicacion.f_str_textoRecurso(enu_logs.res_mensajes.ToString, "contraseñaVacia")
        rfv_nuevaClave.ErrorMessage = samcore.Aplicacion.f_str_textoRecurso(enu_logs.res_mensajes.ToString, "contraseñaVacia")
        cmv_confirmarClave.ErrorMessage = samcore.Aplicacion.f_str_textoRecurso(enu_logs.res_mensajes.ToString, "contraseñaDiferente")
        txt_usuario.Text = obj_usuario.a_str_usuario

        hpr_archivos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "archivosAdjuntos")
        ' Opens the attachments window for the current user's seg_usuario record.
        hpr_archivos.NavigateUrl = "javascript:popup_ventanaNuevo('-','','','','&t=arc&tab=seg_usuario&id=" & web.f_int_usuarioActual() & "');"
        revContrasenaSegura.ValidationExpression = Seguridad.f_str_expresionRegularClaveSegura(New seg_usuario(web.f_int_usuarioActual, -1).f_str_getEid)
        s_establecerMensajeError()
    End Sub

    Private Sub s_guardarClave()
        Dim obj_usuario As New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
        Dim str_clave_anterior As String = ""
        Dim str_clave_nueva As String = ""

        ' With the encryption file present, the browser posts both passwords encrypted in the
        ' "posx" form field. f_str_desencriptarLogin fills the two locals from it, and the text
        ' boxes are not read.
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            t_obj_criptografia.f_str_desencriptarLogin(str_clave_anterior, str_clave_nueva, Request.Form("posx"))
        Else
            str_clave_anterior = txt_claveAnterior.Text
            str_clave_nueva = txt_nuevaClave.Text
        End If
        ' The old password must match the stored hash. On a match the new hash is stored, the
        ' change date is stamped, and the forced-change flag is cleared so the notice in Page_Load
        ' stops appearing.
        If t_obj_criptografia.f_bol_esIgualTextoHASH(str_clave_anterior, obj_usuario.a_str_clave) Then
            obj_usuario.a_str_clave = t_obj_criptografia.f_str_crearHASH(str_clave_nueva)
            obj_usuario.a_dat_fechaUltimoCambioClave_fh = Now
            obj_usuario.a_bol_cambiarClave = False
            obj_usuario.f_strActualizar()
            s_limpiarControles()

            lbl_claveIncorrecta.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            lbl_claveIncorrecta.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaIncorrecta")
        End If
        ' Fields are cleared on both outcomes, so a wrong old password also has to be retyped.
        s_limpiarControles()
    End Sub

    Private Sub s_limpiarControles()
        Me.txt_claveAnterior.Text = ""
        Me.txt_nuevaClave.Text = ""
        Me.txt_confirmarClave.Text = ""
    End Sub

#End Region

#Region "TAB Información"

    Private Sub s_enlazarTABInformacion()
        s_inicializarControlesInformacion()
        s_enlazarInformacion()
    End Sub

    Private Sub s_inicializarControlesInformacion()
        lbl_usuario_i.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_usuario")
        lbl_usuario_codigo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_usuario_codigo")
        lbl_id_perfil.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_perfil")
        lbl_id_cargo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_cargo")
        lbl_id_grupo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_grupo")
        lbl_id_zona.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_zona")
        lbl_nombre.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_nombre")
        lbl_profesion.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_profesion")
        lbl_email.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_email")
        lbl_direccion.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_direccion")
        lbl_telefono.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_telefono")
        lbl_identificacion.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_identificacion")
        lbl_sexo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_sexo")
        vlsFormulario.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")
        lbl_mansajeError.Text = ""
        txt_usuario_1.CssClass = "txt_formulario_blo"
        ' A loaded record locks the login-name box. 0 (nothing loaded yet) leaves it editable.
        If a_int_idRegistroSeleccionado > 0 Then
            txt_usuario.Enabled = False
        Else
            txt_usuario.Enabled = True
        End If
        txt_usuario_codigo.CssClass = "txt_formulario_blo"
        txt_nombre.CssClass = "txt_formulario"
        txt_profesion.CssClass = "txt_formulario"
        txt_email.CssClass = "txt_formulario"
        txt_direccion.CssClass = "txt_formulario"
        txt_telefono.CssClass = "txt_formulario"
        rbl_sexo.CssClass = "rbl"
        lbl_mansajeError.Text = ""
        txt_identificacion.CssClass = "txt_formulario"
    End Sub

#Region "Enlace a datos"

    Public Sub s_enlazarInformacion()
        Dim obj_seg_usuario As seg_usuario = New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
        ' Stores the record id so s_guardarFormulario updates the same user after the postback.
        a_int_idRegistroSeleccionado = obj_seg_usuario.a_int_id
        lbl_perfil.Text = New seg_perfil(obj_seg_usuario.a_int_id_perfil, -1).a_str_perfil
        lbl_cargo.Text = New seg_cargo(obj_seg_usuario.a_int_id_cargo, -1).a_str_cargo
        lbl_grupo.Text = New seg_grupo(obj_seg_usuario.a_int_id_grupo, -1).a_str_grupo
        ' Profile, position, group and zone are shown by name, each loaded by its id from the user
        ' record.
        lbl_zona.Text = New gen_zona(obj_seg_usuario.a_int_id_zona, -1).a_str_zona
        txt_usuario_1.Text = obj_seg_usuario.a_str_usuario
        txt_usuario_codigo.Text = obj_seg_usuario.a_str_usuario_codigo
        txt_nombre.Text = obj_seg_usuario.a_str_nombre
        txt_profesion.Text = obj_seg_usuario.a_str_profesion
        txt_email.Text = obj_seg_usuario.a_str_email
        txt_direccion.Text = obj_seg_usuario.a_str_direccion
        txt_telefono.Text = obj_seg_usuario.a_str_telefono
        txt_identificacion.Text = obj_seg_usuario.a_str_identificacion
        If obj_seg_usuario.a_bol_sexo Then rbl_sexo.SelectedValue = "1" Else rbl_sexo.SelectedValue = "0"
    End Sub

    Public Sub s_guardarFormulario()
        ' Loads the record kept in ViewState and overwrites only the editable fields. The login
        ' name, profile, position, group and zone are not touched.
        Dim mi_seg_usuario As New seg_usuario(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        '
        'Asignamos las propiedades
        '
        mi_seg_usuario.a_str_usuario_codigo = txt_usuario_codigo.Text
        lbl_mansajeError.Text = ""
        mi_seg_usuario.a_str_nombre = txt_nombre.Text
        mi_seg_usuario.a_str_profesion = txt_profesion.Text
        mi_seg_usuario.a_str_email = txt_email.Text
        mi_seg_usuario.a_str_direccion = txt_direccion.Text
        mi_seg_usuario.a_str_telefono = txt_telefono.Text

        ' With no radio selected, the stored sex value is kept. "1" converts to True and "0" to
        ' False.
        If rbl_sexo.SelectedValue <> Nothing Then
            mi_seg_usuario.a_bol_sexo = CBool(rbl_sexo.SelectedValue)
        End If

        mi_seg_usuario.a_str_identificacion = txt_identificacion.Text

        '
        ' guardar los datos
        '
        Dim str_retorno As String = mi_seg_usuario.f_strActualizar
        ' f_strActualizar returns "" on success. Any other text is appended to the generic
        ' save-error message and raised as an exception.
        If str_retorno <> "" Then
            '
            ' en el caso que exista error en el guardar
            '
            Throw New Exception(samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "errorGuardar") & str_retorno)
        End If
    End Sub
#End Region
#End Region
    Protected Sub popup1_aceptar(sender As Object, e As System.EventArgs) Handles popup1.aceptar
        Dim ce As CommandEventArgs = DirectCast(e, CommandEventArgs)
        ' Preferences are erased only for the confirm command raised with the
        ' "eliminarPreferencias" argument.
        If e IsNot Nothing AndAlso ce.CommandArgument = "eliminarPreferencias" And ce.CommandName = "aceptarConfirmar" Then
            Dim p As Integer = 0
            ' Walks the enu_preferencias values 0, 1, 2 and so on. The loop stops at the first
            ' integer with no named member, because ToString then returns digits. For example,
            ' with members 0 and 1 it clears two names, then stops when 2 gives "2".
            Dim str As String = CType(p, enu_preferencias).ToString
            Do While str <> "" And Not IsNumeric(str)

                web.s_guardarPreferencia(str, "")
                p += 1
                str = CType(p, enu_preferencias).ToString
            Loop

            ' The per-table sort preferences are cleared too, as "samm_orden(<table>)" for each
            ' table, followed by the recent-menu entry.
            For Each dtrTablas As DataRow In tablas.f_dtt_tablas().Rows
                web.s_guardarPreferencia("samm_orden(" & dtrTablas("tabla").ToString() & ")", "")
            Next
            web.s_guardarPreferencia("samm_menuReciente", "")

        End If
        ' The cached preferences are cleared and the page reloads itself whatever the command, so
        ' changed preferences are read again.
        Page.Session("preferencias") = Nothing
        ce = Nothing
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "recargar", "javascript: window.open('../../forms/general/cambiarclave.aspx','_self');", True)
    End Sub

#End Region


    ''' <summary>
    ''' Protected so the page markup can pass the public exponent and modulus to the client RSA
    ''' script.
    ''' </summary>
    Protected Function GetRSA_E() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.e)
    End Function
    Protected Function GetRSA_M() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.m)
    End Function
    Private Function GetRSA_D() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.d)
    End Function
    ''' <summary>
    ''' Returns "" when login encryption is off. Otherwise a new challenge is issued on the first
    ''' request, and also when the posted challenge is still in the cache. A posted challenge not
    ''' found in the cache is echoed back.
    ''' </summary>
    Protected Function GetChallenge() As String
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin() Then
            Dim challenge As String = Request.Form("challenge")
            If challenge = "" Then
                'the first time generate a challenge
                Return CreateChallengeString()
            Else
                'ver si ya existe
                If CType(HttpContext.Current.Cache(challenge), Byte()) IsNot Nothing Then
                    Return CreateChallengeString()
                End If
            End If
            Return challenge
        Else
            Return ""
        End If
    End Function

    Private Function CreateChallengeString() As String
        Dim challenge As String = ""
        ' A VB array bound of 64 gives 65 bytes, indices 0 to 64. The helper fills them and sets
        ' the challenge string.
        Dim bytes(64) As Byte
        t_obj_criptografia.s_createChallengeString(bytes, challenge)
        ' The challenge string is the cache key for its bytes, with a fixed 20-minute expiry and
        ' no sliding renewal.
        HttpContext.Current.Cache.Insert(challenge, bytes, Nothing, DateTime.Now.AddMinutes(20), Cache.NoSlidingExpiration)
        Return challenge
    End Function
    Private Sub RemoveChallengeString(ByVal challenge As String)
        HttpContext.Current.Cache.Remove(challenge)
    End Sub
End Class
End Namespace
