' Sets a user's password, either typed twice or generated at random, storing only a hash of it and
' flagging the account to change it. s_enlazar loads the user and then calls
' s_inicializarControles, which locks the form for some users and sets the texts and the strength
' pattern. Both buttons save through s_guardar, which writes only when the strength validator
' passed. The random path then emails the clear password and also shows it on the page.
Imports System.Web.UI
Imports samm_logica
Imports samm_logica.samm_notificacion
Imports capadatos.samm_datos
Imports website.samm_web
Imports samcore.FabricaCriptografia
Namespace samm_componentes
Partial Public Class controles_seg_inc_usuarioGenerarClave
    Inherits Componente

    ''' <summary>
    ''' The message is chosen in order: empty fields, then mismatch, else save. lblMensaje holds the
    ''' text the update returned, so the success text replaces it only when that text was empty and
    ''' the strength check passed.
    ''' </summary>
    Protected Sub btn_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardar.Click
        If Not (rfvContrasena.IsValid And rfvConfirmar.IsValid) Then
            lblMensaje.Text = Resources.res_mensajes.contraseñaVacia
        ElseIf txt_contraseña.Text = txt_confirmarContraseña.Text Then
            s_guardar(txt_contraseña.Text)
            If lblMensaje.Text = "" And revContrasenaSegura.IsValid Then
                lblMensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            End If
        Else
            lblMensaje.Text = Resources.res_mensajes.contraseñaDiferente
        End If
    End Sub
    ''' <summary>
    ''' l_bus_usuario is passed by reference and stays Nothing when s_guardar skipped the save after
    ''' a failed strength check. The email with the new password is therefore sent only when an
    ''' update was attempted, whatever text the update returned.
    ''' </summary>
    Protected Sub btn_contraseñaAleatoria_Click(sender As Object, e As ImageClickEventArgs) Handles btn_contraseñaAleatoria.Click
        Dim l_bus_usuario As seg_usuario = Nothing

        Dim l_str_claveCreada As String = Seguridad.f_str_GenerarClave(7)
        s_guardar(l_str_claveCreada, l_bus_usuario)
        If l_bus_usuario IsNot Nothing Then
            s_crearMensage(l_bus_usuario, l_str_claveCreada)
        End If

        If lblMensaje.Text = "" And revContrasenaSegura.IsValid Then
            lblMensaje.Text = Resources.res_metadata.seg_usuario_clave & ": " & l_str_claveCreada
        End If
    End Sub

    ''' <summary>
    ''' Locks every input and button when the target user's row has id_perfil equal to 1 and the
    ''' target is not the current user; otherwise it enables them. It then sets the label and
    ''' validator texts and builds the strength pattern from the target user's Eid.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim l_dtt_usuario As DataTable = seg_usuario.f_dttseg_usuarios("id=" & a_int_idRegistro, , , web.f_str_empresaActual)
        If l_dtt_usuario.Rows.Count > 0 AndAlso l_dtt_usuario.Rows(0).Item("id_perfil") = 1 And web.f_int_usuarioActual <> a_int_idRegistro Then

            txt_contraseña.Enabled = False
            txt_confirmarContraseña.Enabled = False
            txt_correo.Enabled = False
            btn_guardar.Enabled = False
            btn_contraseñaAleatoria.Enabled = False
            txt_contraseña.CssClass = "_blo"
            txt_confirmarContraseña.CssClass = "_blo"
            txt_correo.CssClass = "_blo"
        Else
            txt_confirmarContraseña.CssClass = "txt"
            txt_correo.CssClass = "txt"
            txt_contraseña.CssClass = "txt"
            txt_correo.Enabled = True
            txt_contraseña.Enabled = True
            txt_confirmarContraseña.Enabled = True
            btn_guardar.Enabled = True
            btn_contraseñaAleatoria.Enabled = True
        End If

        lbl_confirmarContraseña.Text = Resources.res_etiquetas_seg.confirmarContraseña
        lbl_contraseña.Text = Resources.res_metadata.seg_usuario_clave
        lbl_correo.Text = Resources.res_metadata.seg_usuario_email

        cmv_contraseña.ErrorMessage = Resources.res_mensajes.contraseñaDiferente
        rfvContrasena.ErrorMessage = Resources.res_mensajes.contraseñaVacia
        rfvConfirmar.ErrorMessage = Resources.res_mensajes.contraseñaVacia
        s_establecerMensajeError()
        revContrasenaSegura.ValidationExpression = Seguridad.f_str_expresionRegularClaveSegura(New seg_usuario(a_int_idRegistro, -1).f_str_getEid)

        ' Clearing here wipes any earlier message each time the control is rebound.
        lblMensaje.Text = ""

    End Sub
    ''' <summary>
    ''' Builds the strength validator's message from three security parameters read for the user's
    ''' Eid. A value above "0", such as "1", adds that rule. Every line ends with &lt;br /&gt;
    ''' except the symbols line. Example: uppercase "1", numbers "0" and symbols "1" give the base
    ''' text, the uppercase rule and the symbols rule.
    ''' </summary>
    Private Sub s_establecerMensajeError()
        Dim l_str_mensajeError As String = ""
        Dim l_bus_usuario As seg_usuario = New seg_usuario(a_int_idRegistro, web.f_int_usuarioActual)
        l_str_mensajeError = Resources.res_mensajes.contraseñaMalConstruida & "<br />"

        If Aplicacion.f_str_parametroGeneral("exigeMayusculas", "seguridad", l_bus_usuario.f_str_getEid()) > "0" Then
            l_str_mensajeError = l_str_mensajeError & Resources.res_mensajes.contraseñaMayuscula & "<br />"
        End If

        If Aplicacion.f_str_parametroGeneral("exigeNumeros", "seguridad", l_bus_usuario.f_str_getEid()) > "0" Then
            l_str_mensajeError = l_str_mensajeError & Resources.res_mensajes.contraseñaNumeros & "<br />"
        End If

        If Aplicacion.f_str_parametroGeneral("exigeSimbolos", "seguridad", l_bus_usuario.f_str_getEid()) > "0" Then
            l_str_mensajeError = l_str_mensajeError & Resources.res_mensajes.contraseñaSimbolos
        End If

        revContrasenaSegura.ErrorMessage = l_str_mensajeError
    End Sub

    ''' <summary>
    ''' a_int_idRegistro must be set before s_inicializarControles runs, because that method reads
    ''' the user with it. When no user row matches, the buttons are hidden and the email box is left
    ''' as it was.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_int_idusuario As Integer)
        MyBase.s_enlazar(p_int_idusuario)

        a_int_idRegistro = p_int_idusuario

        Dim dttUsuario As DataTable = seg_usuario.f_dttseg_usuarios("id=" & a_int_idRegistro, "", "email", Web.f_str_empresaActual)
        If dttUsuario.Rows.Count > 0 Then
            btn_guardar.Visible = True
            btn_contraseñaAleatoria.Visible = True
            txt_correo.Text = dttUsuario.Rows(0).Item("email")
        Else
            btn_guardar.Visible = False
            btn_contraseñaAleatoria.Visible = False
        End If
        s_inicializarControles()

    End Sub

    ''' <summary>
    ''' Does nothing when the strength validator failed, leaving p_obj_usuario and lblMensaje
    ''' untouched. Otherwise it stores the hash, the change date and the change-required flag, and
    ''' puts the update's returned text into lblMensaje.
    ''' </summary>
    Private Sub s_guardar(
        p_str_contraseña As String,
        Optional ByRef p_obj_usuario As seg_usuario = Nothing
)

        If revContrasenaSegura.IsValid Then
            p_obj_usuario = New seg_usuario(a_int_idRegistro, web.f_int_usuarioActual)
            p_obj_usuario.a_str_clave = f_obj_obtenerCriptografia.f_str_crearHASH(p_str_contraseña)
            p_obj_usuario.a_dat_fechaUltimoCambioClave_fh = Now
            p_obj_usuario.a_bol_cambiarClave = True
            lblMensaje.Text = p_obj_usuario.f_strActualizar
        End If

    End Sub

    ''' <summary>
    ''' Sends the recovery template to the user's stored email, filling it with the user name and
    ''' then the clear password. The send result is appended to whatever the save left in
    ''' lblMensaje.
    ''' </summary>
    Private Sub s_crearMensage(p_obj_usuario As seg_usuario, p_str_claveEnClaro As String)
        Dim l_str_resultado As String = ""
        Dim l_msg_mail As New System.Net.Mail.MailMessage
        Dim m_obj_correo As New CorreoModel

        m_obj_correo.m_strV_destinatarios.Add(p_obj_usuario.a_str_email)

        l_msg_mail.Subject = Resources.res_plantillaMail.asunto_recordarClave
        l_msg_mail.IsBodyHtml = True

        m_obj_correo.m_msg_mail = l_msg_mail
        l_str_resultado = New Correo(web.f_str_sitioWeb, web.f_str_empresaActual).f_str_enviarEMail(m_obj_correo, Resources.res_plantillaMail.cuerpo_recordarClave, New String() {p_obj_usuario.a_str_usuario, p_str_claveEnClaro}, web.f_int_usuarioActual)

        lblMensaje.Text &= l_str_resultado
    End Sub
End Class
End Namespace
