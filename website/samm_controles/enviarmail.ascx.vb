' A user control for composing and sending an email. Two pickers append their selected addresses
' to the To or CC box, depending on rblEnDonde. On the first request it sets each picker's field
' and filter, and prefills the subject and CC boxes. Accept builds a MailMessage from the form and
' shows whatever text Correo returns.
Imports website.Resources.res_tituloPagina
Imports website.samm_web
Imports samm_logica.samm_notificacion
Imports capadatos.samm_datos

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports System.Net.Mail
Imports System.Net.Mime


Namespace samm_controles
Partial Class controles_general_enviarmail
    Inherits website.samm_componentes.Componente

    ''' <summary>
    ''' Contact addresses arrive separated by "|" and become commas, so To.Add or CC.Add reads them
    ''' as one list. A comma is added only when the box already has text, for example "a@x" plus
    ''' "b@y|c@z" gives "a@x,b@y,c@z".
    ''' </summary>
    Protected Sub bum_contactos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bum_contactos.seleccionar
        If rblEnDonde.SelectedValue = "cc" Then
            If txtCC.Text <> "" Then
                txtCC.Text += ","
            End If
            txtCC.Text += bum_contactos.TextoSeleccionado.Replace("|", ",")
        Else
            If txtPara.Text <> "" Then
                txtPara.Text += ","
            End If
            txtPara.Text += bum_contactos.TextoSeleccionado.Replace("|", ",")
        End If
    End Sub

    ''' <summary>
    ''' Same joining rule as for contacts, but this picker separates its addresses with "-".
    ''' </summary>
    Protected Sub bum_usuarios_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bum_usuarios.seleccionar
        If rblEnDonde.SelectedValue = "cc" Then
            If txtCC.Text <> "" Then
                txtCC.Text += ","
            End If
            txtCC.Text += bum_usuarios.TextoSeleccionadoBocadillo.Replace("-", ",")
        Else
            If txtPara.Text <> "" Then
                txtPara.Text += ","
            End If
            txtPara.Text += bum_usuarios.TextoSeleccionadoBocadillo.Replace("-", ",")
        End If

    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Runs only on the first request, so postbacks don't reset the pickers or the prefilled
        ' fields.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_titulo.Text = Resources.res_tituloPagina.forms_general_enviarmail

        With bum_usuarios
            .a_str_campo = "email"
            .a_str_filtros = "seg_perfil_paraProveedor=0 and seg_perfil_paraCliente=0"
        End With

        With bum_contactos
            .a_str_campo = "email"
            ' The query value "t" joins the filter text only when it is numeric; otherwise
            ' contacts stay unfiltered.
            If IsNumeric(Request.QueryString("t")) Then
                .a_str_filtros = "id_tercero=" & Request.QueryString("t")
            End If
        End With


        txtAsunto.Text = Request.QueryString("s")
        ' CC starts as the current user's own email address.
        txtCC.Text = New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual(), 0).a_str_email
        tr_contacto.Visible = False
        ' Keeps only the first 6 characters of the label.
        lbl_cont.Text = Left(lbl_cont.Text, 6)
    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim m As New MailMessage
        ' A comma-separated string adds several recipients; a malformed address throws a
        ' FormatException, whose text is shown instead of sending.
        Try
            m.To.Add(txtPara.Text)
            ' An empty CC is skipped because Add rejects an empty string.
            If txtCC.Text <> "" Then
                m.CC.Add(txtCC.Text)
            End If
        Catch ex As FormatException
            lbl_mensaje.Text = ex.Message
            Exit Sub
        End Try
        m.Subject = txtAsunto.Text
        m.Body = texMensaje.Texto
        Dim cnotify As New Correo(web.f_str_sitioWeb, web.f_str_empresaActual)
        lbl_mensaje.Text = cnotify.f_str_enviarEMail(m)

    End Sub

    Protected Sub rbl_contacto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_contacto.SelectedIndexChanged
        ' "0" shows the contact row and any other value shows the user row, so exactly one is
        ' visible.
        tr_contacto.Visible = (rbl_contacto.SelectedValue = "0")
        tr_usuario.Visible = (rbl_contacto.SelectedValue <> "0")
    End Sub

End Class
End Namespace
