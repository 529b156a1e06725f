' Code-behind for a page that composes and sends an email. On the first request it sets up two
' pickers, one for users and one for contacts, fills the subject from the query string and puts
' the current user's address in CC. The picker handlers append the chosen addresses to the To or
' CC box. The accept button builds a MailMessage and hands it to the notification Correo object
' for sending.
Imports System.Net.Mail
Imports System.Web.UI

Namespace samm_web
Partial Class forms_general_enviarMail
    Inherits FormularioASPX
    Protected Sub bum_contactos_seleccionar(sender As Object, e As EventArgs) Handles bum_contactos.seleccionar
        If (rblEnDonde.SelectedValue = "cc") Then
            If (txtCC.Text <> "") And (Not txtCC.Text.Trim.EndsWith(",")) Then
                txtCC.Text &= ","
            End If
            txtCC.Text &= bum_contactos.a_str_textoSeleccionado.Replace("|", ",")
        Else
            If (txtPara.Text <> "") And (Not txtPara.Text.Trim.EndsWith(",")) Then
                txtPara.Text &= ","
            End If
            txtPara.Text &= bum_contactos.a_str_textoSeleccionado.Replace("|", ",")
        End If
    End Sub
    ''' <summary>
    ''' Works the same way as the contacts handler, but takes its selection from the users picker.
    ''' </summary>
    Protected Sub bum_usuarios_seleccionar(sender As Object, e As EventArgs) Handles bum_usuarios.seleccionar
        If rblEnDonde.SelectedValue = "cc" Then
            If (txtCC.Text <> "") And (Not txtCC.Text.Trim.EndsWith(",")) Then
                txtCC.Text &= ","
            End If
            txtCC.Text &= bum_usuarios.a_str_textoSeleccionado.Replace("|", ",")
        Else
            If (txtPara.Text <> "") And (Not txtPara.Text.Trim.EndsWith(",")) Then
                txtPara.Text &= ","
            End If
            txtPara.Text &= bum_usuarios.a_str_textoSeleccionado.Replace("|", ",")
        End If
    End Sub
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Setup runs only on the first request, so later postbacks keep what the user typed into
        ' the boxes.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
        popup = popup1
    End Sub
    Sub s_inicializarControles()
        Dim esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(web.f_str_rolActual, web.f_str_empresaUsuario)

        Dim esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(web.f_str_rolActual, web.f_str_empresaUsuario)
        With bum_usuarios
            If esCliente Then
                .a_str_campo = "email"
                ' Leaves out users whose profile id equals the current role's id. Rows(0) needs
                ' the current role to match a profile row flagged paraCliente.
                .a_str_filtros = "id_perfil<>" & New DataView(capadatos.samm_datos.seg_perfil.f_dttseg_perfiles(, , , web.f_str_empresaActual), "id=" & web.f_str_rolActual & " and paraCliente= 1", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("id").ToString
            ElseIf esProveedor Then
                .a_str_campo = "email"
                .a_str_filtros = "id_perfil<>" & New DataView(capadatos.samm_datos.seg_perfil.f_dttseg_perfiles(, , , web.f_str_empresaActual), "id=" & web.f_str_rolActual & "  and paraProveedor= 1 ", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("id").ToString
            End If

        End With
        With bum_contactos
            .a_str_campo = "email"
            ' Contacts are limited to one third party only when "t" is numeric; otherwise no
            ' filter is set.
            If IsNumeric(Request.QueryString("t")) Then
                .a_str_filtros = "id_tercero=" & Request.QueryString("t")
            End If
        End With
        txtAsunto.Text = Request.QueryString("s")
        Dim lsoUsuario As New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual)
        txtCC.Text = lsoUsuario.a_str_email

    End Sub
    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        Dim a_oSamm_noti_correo As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, web.f_str_empresaActual)
        Dim a_oMail As New MailMessage
        Try
            ' MailMessage address collections accept a comma-separated list. A malformed address
            ' raises FormatException, which is shown in the label and stops the send.
            a_oMail.To.Add(txtPara.Text)
            If txtCC.Text <> "" Then
                a_oMail.CC.Add(txtCC.Text)
            End If
        Catch ex As FormatException
            lbl_mensaje.Text = ex.Message
            Exit Sub
        End Try
        a_oMail.Subject = txtAsunto.Text

        a_oMail.Body = texMensaje.Texto
        ' The label shows whatever status text the sender returns.
        lbl_mensaje.Text = a_oSamm_noti_correo.f_str_enviarEMail(a_oMail)
    End Sub
End Class
End Namespace
