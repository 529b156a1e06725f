' Runs a login form and a password reminder inside a frame. On the first GET, Page_Load either
' keeps the "callback" address in txt_urlCallback for a later login or sends the parent window
' straight to it. Both paths run the address through checkSession's f_url_destino. A successful
' login creates the ticket, then redirects to that callback with the session id, user id and auth
' cookie appended. The reminder looks up the user by name and e-mail and mails a new random
' password. It stores that password's hash only after the mail succeeds.
Imports System.Net.Mail
Imports System.Web.Services
Imports System.Web.UI
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica.samm_notificacion.Correo
Imports samcore
Imports samm_logica

Namespace samm_web
Partial Class forms_publica_crossLogin
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' These Shared fields persist for the application domain and are shared by every request and
    ''' user. Page_Load fills them lazily.
    ''' </summary>
    Private Shared t_obj_usuario As IUsuario
    Private Shared t_obj_licencia As ILicencia
    Private Shared t_obj_criptografia As ICriptografia

    Protected Sub btn_login_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_login.Click
        s_authenticateUser(txt_login.Text, txt_pass.Text, txt_urlCallback.Text)
        ' Each postback restores the panel styles, showing the login panel and hiding the reminder
        ' panel.
        pnl_login.Attributes("style") = "display:block"
        pnl_recordarContrasena.Attributes("style") = "display:none"
    End Sub


    Private Sub s_authenticateUser(ByVal login As String, ByVal pass As String, ByVal url As String)
        Dim t_est_VariablesAuth As est_VariablesAutenticacion
        ' The same "01" value is passed to validation here and to web.s_crearTicket below.
        t_est_VariablesAuth = FabricaUsuario.f_obtenerUsuario().f_est_validarUsuario(login, pass, "01", Session.SessionID)
        If t_est_VariablesAuth.bln_autenticado Then
            web.s_crearTicket(t_est_VariablesAuth, "01")
            ' The script runs only when the page's parent is the top window. The cookie is read
            ' back from Request.Cookies after s_crearTicket, so a missing .ASPXAUTH cookie makes
            ' .Value throw.
            ScriptManager.RegisterStartupScript(Me, GetType(String), "script", "<script type=text/javascript>if(parent==top){window.parent.location.href = '" & System.Web.HttpUtility.JavaScriptStringEncode(forms_publica_checkSession.f_url_destino(Request.Url, txt_urlCallback.Text)) & "' + '?s=" & System.Web.HttpUtility.JavaScriptStringEncode(Session.SessionID) & "&l=" & CStr(t_est_VariablesAuth.int_id_usuario) & "&auth=" + System.Web.HttpUtility.JavaScriptStringEncode(Request.Cookies(".ASPXAUTH").Value) & "';}</script>", False)
        Else
            ' When validation fails, its message is shown and no redirect is registered.
            lbl_mensaje.Text = t_est_VariablesAuth.str_mensaje
        End If

    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Only the literal text "undefined" in "s" leads to the login form. Any other value,
            ' including a missing one, redirects immediately without asking for credentials.
            If Request.QueryString("s") = "undefined" Then
                txt_urlCallback.Text = Request.QueryString("callback")
            Else
                ScriptManager.RegisterStartupScript(Me, GetType(String), "script", "<script type=text/javascript>if(parent==top) {window.parent.location.href = '" & System.Web.HttpUtility.JavaScriptStringEncode(forms_publica_checkSession.f_url_destino(Request.Url, Request.QueryString("callback"))) & "';}</script>", False)
            End If
            ' Each service object is created once and then reused by later requests.
            If t_obj_usuario Is Nothing Then
                t_obj_usuario = FabricaUsuario.f_obtenerUsuario()
            End If
            If t_obj_licencia Is Nothing Then
                t_obj_licencia = FabricaLicencia.f_obj_obtenerLicencia()
            End If
            If t_obj_criptografia Is Nothing Then
                t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
            End If

        End If
    End Sub

    ''' <summary>
    ''' The method is Shared and marked WebMethod, so page scripts can call it and
    ''' bti_recordar_Click also calls it directly.
    ''' </summary>
    <WebMethod()>
    Public Shared Function f_str_enviarRecordarContrasena(ByVal p_str_usuario As String, ByVal p_str_correo As String) As String
        Dim t_obj_correo As New samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, web.f_str_empresaActual())
        Dim t_dtt_usuarios As DataTable
        Dim t_obj_usuario As seg_usuario
        Dim t_msg_mail As System.Net.Mail.MailMessage
        Dim t_str_clave As String
        Dim t_str_claveCifrada As String
        Dim t_correoModel As CorreoModel
        Dim t_str_soporte As String
        Dim t_str_resultado As String = ""

        ' Both inputs pass through f_str_AsegurarSQL before being concatenated into the filter.
        ' Only the first matching row is used.
        t_dtt_usuarios = seg_usuario.f_dttseg_usuarios("usuario='" & Seguridad.f_str_AsegurarSQL(p_str_usuario, False, enu_tipoConsulta.filtro) & "' AND email='" & Seguridad.f_str_AsegurarSQL(p_str_correo, False, enu_tipoConsulta.filtro) & "'", "", "", "")
        If t_dtt_usuarios.Rows.Count > 0 Then
            t_msg_mail = New System.Net.Mail.MailMessage
            t_correoModel = New CorreoModel
            t_obj_usuario = New seg_usuario(CInt(t_dtt_usuarios.Rows(0)("id")), 0)

            t_correoModel.m_strV_destinatarios.Add(t_obj_usuario.a_str_email)
            t_str_soporte = samm_logica.Aplicacion.f_str_correoSoporte()
            ' The support address is added as BCC to both the model and the message.
            If Not String.IsNullOrWhiteSpace(t_str_soporte) Then
                t_correoModel.m_strV_bcc.Add(t_str_soporte)
                t_msg_mail.Bcc.Add(t_str_soporte)
            End If
            t_msg_mail.Subject = samcore.Aplicacion.f_str_textoRecurso("res_controles", "recordarContraseña")
            t_msg_mail.IsBodyHtml = True
            ' A 7-character password is generated. Only its hash is persisted; the plain value
            ' goes out only in the mail body.
            t_str_clave = Seguridad.f_str_GenerarClave(7)
            ' The method can run before any Page_Load has set the shared field, so it creates the
            ' field here if needed.
            If t_obj_criptografia Is Nothing Then
                t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
            End If
            t_str_claveCifrada = t_obj_criptografia.f_str_crearHASH(t_str_clave)
            t_correoModel.m_msg_mail = t_msg_mail
            ' An empty result means the mail was sent. The template receives the user name and the
            ' plain password.
            t_str_resultado = t_obj_correo.f_str_enviarEMail(t_correoModel, Global.website.Resources.res_plantillaMail.cuerpo_recordarClave, {p_str_usuario, t_str_clave}, web.f_int_usuarioActual())
            ' The stored password changes only after a successful send, so a failed mail leaves
            ' the old password valid.
            If t_str_resultado = "" Then
                t_obj_usuario.a_str_clave = t_str_claveCifrada
                t_obj_usuario.a_bol_cambiarClave = True
                t_str_resultado = t_obj_usuario.f_strActualizar(Nothing)
                ' If the update fails after the mail was sent, the caller gets noEnvioCorreo with
                ' the error appended.
                If t_str_resultado = "" Then
                    t_str_resultado = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "envioCorreo")
                Else
                    t_str_resultado = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & t_str_resultado
                End If
            Else
                t_str_resultado = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & t_str_resultado
            End If
        Else
            ' When no user matches, only the generic message is returned, with no detail about
            ' which field failed.
            t_str_resultado = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo")
        End If

        Return t_str_resultado
    End Function

    Protected Sub bti_recordar_Click(sender As Object, e As EventArgs) Handles bti_recordar.Click
        ' The values are read from raw form fields, not server controls. A field absent from the
        ' post yields Nothing, and .Equals on it then throws.
        Dim usuario As String = Request.Form("txtUsuario_Recordar")
        Dim email As String = Request.Form("txtEmail")
        Dim resultado As String



        If usuario.Equals("") Or email.Equals("") Then
            lbl_error_recordar.Text = "todos los campos son obligatorios"
            lbl_error_recordar.Visible = True
            pnl_login.Attributes("style") = "display:none"
            pnl_recordarContrasena.Attributes("style") = "display:block"

        Else

            resultado = f_str_enviarRecordarContrasena(usuario, email)
            ' Success is recognized by an exact match with the localized envioCorreo text or by
            ' the Spanish phrase. Any other result is treated as an error, and the reminder panel
            ' stays open.
            If resultado = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "envioCorreo") Or resultado.Contains("Su contraseña fue enviada correctamente") Then
                lbl_mensaje_exitoso.Visible = True
                lbl_mensaje_exitoso.Text = resultado
                pnl_login.Attributes("style") = "display:block"
                pnl_recordarContrasena.Attributes("style") = "display:none"
            Else
                ' lbl_mensaje is hidden so that a previous login error does not appear next to the
                ' reminder error.
                lbl_error_recordar.Visible = True
                lbl_mensaje.Visible = False
                lbl_error_recordar.Text = resultado
                pnl_login.Attributes("style") = "display:none"
                pnl_recordarContrasena.Attributes("style") = "display:block"

            End If
        End If

    End Sub




End Class
End Namespace
