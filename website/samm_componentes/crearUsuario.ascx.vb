' A popup user control that gives a contact (ter_contacto) a login (seg_usuario), or edits the
' login it already has. The host first calls s_establecerParametro with
' "contactId[,thirdPartyType]". That call picks update mode (s_cargarDatosExistentes) or create
' mode (s_cargarEmail), then fills the profile list through s_inicializarControles. The two image
' buttons then run s_crearUsuario or s_actualizarUsuario. Each one hashes the password, copies
' address, phone, zone and name from the contact, saves the user and links the contact to it. It
' may then email the credentials, and it raises OnAceptar only when no message was left on the
' label. The contact id is shared in a_int_idRegistro, and lblMensaje collects errors across
' calls.
Imports capadatos.samm_datos
Imports System.Data
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.Practices.EnterpriseLibrary.Security.Cryptography
Imports samm_logica
Imports samm_logica.Aplicacion
Imports samm_logica.samm_notificacion
Imports System.Web

Imports website.samm_web.web

Namespace samm_componentes
Public Class controles_ter_pop_crearUsuario
    Inherits Componente

    Protected WithEvents lbl_login As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_login As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_login As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents tr_perfil As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_p As Global.System.Web.UI.WebControls.Label
    Protected WithEvents drp_perfil As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents tr_contr As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_contraseña As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_contraseña As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfvContrasena As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents tr_confcontr As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_confirmarContraseña As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_confirmarContraseña As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents cmv_contraseña As Global.System.Web.UI.WebControls.CompareValidator
    Protected WithEvents rfvConfirmar As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_email As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Stays hidden in update mode and is used there only as a holder for the stored email before
    ''' it is copied into txt_email.
    ''' </summary>
    Protected WithEvents lbl_emailinfo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rfv_email As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rev_email As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents tr_chk As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_enviarCorreo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_enviarCorreo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents tr_bot As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents imb_aceptarLogin As Global.controles.BotonImagen
    Protected WithEvents vls_login As Global.System.Web.UI.WebControls.ValidationSummary
    ''' <summary>
    ''' Message label for the create path; s_crearMensage also appends to it, and any text left here
    ''' stops OnAceptar.
    ''' </summary>
    Protected WithEvents lblMensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tr_botAct As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents imb_actualizarLogin As Global.controles.BotonImagen
    ''' <summary>
    ''' Message label for the update path; it only receives email results after they are moved over
    ''' from lblMensaje.
    ''' </summary>
    Protected WithEvents lblMensajeAct As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Captions are set again from the res_metadata resource on every load, postbacks included.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_email.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_email")
        lbl_login.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_usuario")
        lbl_p.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_perfil_perfil")
        lbl_enviarCorreo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_enviocorreo")
    End Sub
    Protected Sub imb_aceptarLogin_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_aceptarLogin.Click
        s_crearUsuario()
    End Sub
    Protected Sub imb_actualizarLogin_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_actualizarLogin.Click
        s_actualizarUsuario()
    End Sub
    ''' <summary>
    ''' Expects "id" or "id,type", for example "15,c" gives contact 15 with type "c", and "15" alone
    ''' falls back to "c"; a non-numeric id makes CInt throw.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CInt(p_str.Split(",")(0))
        '1. Validación de datos a insertar

        Dim l_dtt_usuarios As DataTable = ter_contacto.f_dttter_contactos("id=" & a_int_idRegistro, "", "id,id_usuario ,seg_usuario_usuario", f_str_empresaActual("ter_contacto"))


        ' Decides the mode from the login already stored on the contact row, and Rows(0) throws if
        ' the contact id matches no row. An empty stored login is passed as "" and is looked up
        ' like any other name.
        If f_bol_existeLogin( _
         IIf(l_dtt_usuarios.Rows(0)("seg_usuario_usuario").ToString() <> "", l_dtt_usuarios.Rows(0)("seg_usuario_usuario").ToString(), "") _
        ) Then
            ' Update mode: the contact's linked user id is read from the same row and used to fill
            ' the form.
            s_cargarDatosExistentes(CInt(l_dtt_usuarios.Rows(0)("id_usuario").ToString()))
        Else
            ' Create mode: password captions and validator messages come from resources, then the
            ' contact's email is loaded.
            lbl_confirmarContraseña.Text = Resources.res_etiquetas_seg.confirmarContraseña
            lbl_contraseña.Text = Resources.res_metadata.seg_usuario_clave
            cmv_contraseña.ErrorMessage = Resources.res_mensajes.contraseñaDiferente
            rfvContrasena.ErrorMessage = Resources.res_mensajes.contraseñaVacia
            rfvConfirmar.ErrorMessage = Resources.res_mensajes.contraseñaVacia
            s_establecerMensajeError()
            s_cargarEmail()
        End If

        ' Runs after either branch so the profile list is rebound last and the linked user's
        ' profile is selected on the freshly bound items.
        If p_str.Split(",").Length > 1 Then
            s_inicializarControles(p_str.Split(",")(1))
        Else
            s_inicializarControles("c")
        End If
    End Sub
    ''' <summary>
    ''' inicializa los controles del pop de crearUsuario. el parametro que se le pasa es la letra del tercero(c -> cliente ; p -> proveedor ...) para mostrar solo el perfil para un tercero de ese tipo
    ''' </summary>
    ''' <param name="p_str_tercero"></param>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles(ByVal p_str_tercero As String)
        'manejo del perfil que se le puede asignar al usuario
        Dim _str_filtroPerfil As String = ""
        ' Only an active contact is read; if the contact is inactive, Rows(0) below throws.
        Dim _dtt_contacto As DataTable = _
          ter_contacto.f_dttter_contactos("id = " & a_int_idRegistro & " and active = 1 ", _
                                              "", _
                                              "id_tercero", _
                                              f_str_empresaActual())
        Dim _int_idTercero As Integer = 0
        _int_idTercero = _dtt_contacto.Rows(0)("id_tercero")
        '/ver si el tercero tiene algun perfil definido para el
        Dim _dtt_perfilTercero As DataTable = _
            seg_perfil_tercero.f_dttseg_perfil_terceros("id_tercero = " & _int_idTercero & " and active = 1 and id_perfil in (select id from seg_perfil where active = 1 and paraCliente = 1)", "", "id_perfil", f_str_empresaActual())
        ' Client profiles already assigned to this third party take priority and ignore the type
        ' letter.
        If _dtt_perfilTercero.Rows.Count > 0 Then
            _str_filtroPerfil = "id in (select id_perfil from seg_perfil_tercero where active = 1 and id_tercero = " & _int_idTercero & ") and paraCliente = 1"
        Else
            ' "c" limits the list to client profiles, and "p" to supplier profiles. A two-part
            ' value such as "c-p" allows both. Any other single letter, or three or more parts,
            ' leaves the filter empty.
            If p_str_tercero.Split("-").Length = 1 Then
                If p_str_tercero.Split("-")(0).ToString() = "c" Then
                    _str_filtroPerfil = "paraCliente=1"
                ElseIf p_str_tercero.Split("-")(0).ToString() = "p" Then
                    _str_filtroPerfil = "paraProveedor=1"
                End If
            ElseIf p_str_tercero.Split("-").Length = 2 Then 'o sea que es un usuario
                _str_filtroPerfil = "paraCliente=1 or paraProveedor=1"
            End If
        End If
        ' Clearing the selection before rebinding keeps an earlier value from carrying over into
        ' the new item set.
        drp_perfil.SelectedValue = Nothing
        drp_perfil.DataSource = seg_perfil.f_dttseg_perfiles(_str_filtroPerfil, "perfil", "id,perfil", f_str_empresaActual)
        drp_perfil.DataTextField = "perfil"
        drp_perfil.DataValueField = "id"
        drp_perfil.DataBind()
        Dim _obj_contactoPerfil As New ter_contacto(a_int_idRegistro, f_int_usuarioActual())
        If _obj_contactoPerfil.a_int_id_usuario > 0 Then
            ' The linked user's profile is selected only if the filter let it into the list,
            ' because setting SelectedValue to a missing value would throw.
            Dim _str_idPerfil As String = CStr(New seg_usuario(_obj_contactoPerfil.a_int_id_usuario, f_int_usuarioActual()).a_int_id_perfil)
            If drp_perfil.Items.FindByValue(_str_idPerfil) IsNot Nothing Then
                drp_perfil.SelectedValue = _str_idPerfil
            End If
        End If
    End Sub
    ''' <summary>
    ''' carga los datos existentes del usuario, en poup
    ''' </summary>
    ''' <param name="p_int_usuario"></param>
    ''' <remarks></remarks>
    Public Sub s_cargarDatosExistentes(ByVal p_int_usuario As Integer)
       
        ' The password and email validators are switched off so an update can leave both passwords
        ' blank and keep the stored hash (see s_actualizarUsuario).
        rfvConfirmar.Enabled = False
        rfvContrasena.Enabled = False
        rfv_email.Enabled = False

        ' Swaps the create button row for the update button row; the login cannot be edited
        ' because the update looks the user up by that text.
        tr_bot.Visible = False

        tr_botAct.Visible = True
        tr_contr.Visible = True
        tr_confcontr.Visible = True
        tr_chk.Visible = True
        txt_email.Enabled = True

        txt_login.Enabled = False
        drp_perfil.Visible = True
        drp_perfil.Enabled = True
        lbl_emailinfo.Visible = False
        txt_email.Visible = True
        Dim _objUsuario As New seg_usuario(p_int_usuario, f_int_usuarioActual())
        lbl_emailinfo.Text = _objUsuario.a_str_email

        ' Sets the selection from the user's profile, and s_inicializarControles reselects it
        ' after rebinding.
        Dim _objPerfil As New seg_perfil(_objUsuario.a_int_id_perfil, f_int_usuarioActual)
        drp_perfil.SelectedValue = _objPerfil.a_int_id

        txt_login.Text = _objUsuario.a_str_usuario

        drp_perfil.CssClass = "drp"
        txt_login.CssClass = "lbl"
        txt_email.Text = ""
        ' The stored email reaches the textbox through lbl_emailinfo.
        txt_email.Text = lbl_emailinfo.Text

        lbl_confirmarContraseña.Text = Resources.res_etiquetas_seg.confirmarContraseña
        lbl_contraseña.Text = Resources.res_metadata.seg_usuario_clave

    End Sub
    ''' <summary>
    ''' Builds a password-rule message from general security parameters read for the user's company
    ''' id.
    ''' </summary>
    Private Sub s_establecerMensajeError()

        Dim l_str_mensaje As String = ""

        Dim l_obj_usuario As New seg_usuario(Me.a_int_idRegistro, f_int_usuarioActual)

        l_str_mensaje = Resources.res_mensajes.contraseñaMalConstruida + "<br />"

        ' The parameter is compared as a string, so "1" passes, while "0" or an empty value adds
        ' no line.
        If f_str_parametroGeneral("exigeMayusculas", "seguridad", l_obj_usuario.f_str_getEid) > "0" Then ' está activado que la contraseña exija mayúsculas 
            l_str_mensaje = l_str_mensaje + Resources.res_mensajes.contraseñaMayuscula + "<br />"
        End If
        If f_str_parametroGeneral("exigeNumeros", "seguridad", l_obj_usuario.f_str_getEid) > "0" Then ' está activado que la contraseña exija números 

            l_str_mensaje = l_str_mensaje + Resources.res_mensajes.contraseñaNumeros + "<br />"

        End If

        If f_str_parametroGeneral("exigeSimbolos", "seguridad", l_obj_usuario.f_str_getEid) > "0" Then ' está activado que la contraseña exija simbolos 

            l_str_mensaje = l_str_mensaje + Resources.res_mensajes.contraseñaSimbolos

        End If


    End Sub
    ''' <summary>
    ''' Create path: checks the login, checks that the password matches its confirmation, inserts
    ''' the user, links it to the contact, optionally emails it, then notifies the host.
    ''' </summary>
    Private Sub s_crearUsuario()
        Me.lblMensaje.Text = ""

        '1. Validacion de datos a insertar
        If f_bol_existeLogin(txt_login.Text) Then
            lblMensaje.Text = Resources.res_mensajes.existeLogin
            Exit Sub
        ElseIf txt_login.Text.Trim(ChrW(0)) = "" Then
            lblMensaje.Text = Resources.res_mensajes.usuarioVacio
            Exit Sub
        End If
        ' An empty password equal to an empty confirmation passes here; only the client validators
        ' enabled in create mode demand a value.
        If txt_contraseña.Text = txt_confirmarContraseña.Text Then
            '2. Validar si la contraseña y la confirmacion son reuales

            Dim l_obj_contacto As New ter_contacto(a_int_idRegistro, f_int_usuarioActual())
            ' New user object, built with only the acting user's id and filled field by field
            ' before insert.
            Dim l_obj_usuario As New seg_usuario(f_int_usuarioActual())

            With l_obj_usuario

                .a_bol_accesoActivo = True
                .a_bol_cambiarClave = True
                .a_bol_sexo = True
                .a_int_id_perfil = CInt(drp_perfil.SelectedValue)
                ' Only the hash from the Enterprise Library provider configured as "SHA1Managed"
                ' is stored, and cambiarClave is set so the new user must change it.
                .a_str_clave = Cryptographer.CreateHash("SHA1Managed", txt_contraseña.Text)
                .a_str_direccion = l_obj_contacto.a_str_Direccion
                .a_str_email = txt_email.Text
                .a_str_telefono = l_obj_contacto.a_str_telefono
                .a_str_usuario = txt_login.Text
                ' The zone is taken from the contact's third party, not from the contact itself.
                .a_int_id_zona = New ter_tercero(l_obj_contacto.a_int_id_tercero, f_int_usuarioActual()).a_int_id_zona


                .a_bol_accesoActivo = True
                .a_str_nombre = l_obj_contacto.a_str_contacto

                ' f_strInsertar returns an empty string on success and error text otherwise.
                If .f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing) <> "" Then
                    lblMensaje.Text = Resources.res_mensajes.errorGuardar
                Else

                    ' Links the contact to the saved user through its a_int_id, so the next
                    ' s_establecerParametro opens in update mode.
                    l_obj_contacto.a_int_id_usuario = l_obj_usuario.a_int_id
                    l_obj_contacto.f_strActualizar(Nothing)
                    'Aqui se envia el correo con la autentificacion

                    If chb_enviarCorreo.Checked Then
                        ' ------------------- ENVIO DE CORREO de creacion, actualizacion o ---------------------------------------

                        s_crearMensage(l_obj_usuario, txt_contraseña.Text)

                    End If

                    ' lblMensaje was cleared on entry, so it holds text here only if the email
                    ' step wrote something. In that case the popup stays open to show it.
                    If lblMensaje.Text = "" Then
                        'En este punto ya se hizo el insert
                        MyBase.OnAceptar(Me, New CommandEventArgs("crearUsuario", l_obj_contacto.a_int_id))
                    End If

                End If
            End With
        Else
            'no coinciden las contraseñas
            lblMensaje.Text = Resources.res_mensajes.contraseñaDiferente

        End If
    End Sub

    ''' <summary>
    ''' Update path: finds the active user by the read-only login and saves the changes only if that
    ''' user is enabled.
    ''' </summary>
    Private Sub s_actualizarUsuario()
        If txt_contraseña.Text = txt_confirmarContraseña.Text Then
            lblMensajeAct.Text = ""
            Dim l_id_usuario As Integer
            Dim l_obj_contacto As New ter_contacto(a_int_idRegistro, f_int_usuarioActual())

            Dim _dtt_contrs As DataTable
            ' Quotes in the login are doubled, so O'Neil is searched as O''Neil.
            _dtt_contrs = seg_usuario.f_dttseg_usuarios("active = 1 and usuario='" + Replace(txt_login.Text, "'", "''") + "'", "", "id,habilitado", f_str_empresaActual())
            If _dtt_contrs.Rows.Count > 0 Then
                l_id_usuario = _dtt_contrs.Rows(0)("id")
                ' A disabled user, like a missing or inactive one, only gets the short "user not
                ' active" message.
                If CBool(_dtt_contrs.Rows(0)("habilitado")) Then
                    Dim l_obj_usuario As seg_usuario
                    l_obj_usuario = New seg_usuario(l_id_usuario, f_int_usuarioActual())
                    With l_obj_usuario

                        .a_bol_accesoActivo = True
                        .a_bol_cambiarClave = True
                        .a_bol_sexo = True
                        .a_int_id_perfil = CInt(drp_perfil.SelectedValue)
                        ' A blank password keeps the stored hash, and a blank email keeps the
                        ' stored email.
                        If txt_contraseña.Text.Trim(ChrW(0)) <> "" Then
                            .a_str_clave = Cryptographer.CreateHash("SHA1Managed", txt_contraseña.Text)
                        End If
                        .a_str_direccion = l_obj_contacto.a_str_Direccion
                        If txt_email.Text.Trim(ChrW(0)) <> "" Then
                            .a_str_email = txt_email.Text
                        End If
                        .a_str_telefono = l_obj_contacto.a_str_telefono
                        .a_str_usuario = txt_login.Text
                        .a_int_id_zona = New ter_tercero(l_obj_contacto.a_int_id_tercero, f_int_usuarioActual()).a_int_id_zona


                        .a_bol_accesoActivo = True
                        .a_str_nombre = l_obj_contacto.a_str_contacto

                        If .f_strActualizar(Nothing) <> "" Then
                            lblMensajeAct.Text = Resources.res_mensajes.errorGuardar
                        Else

                            l_obj_contacto.a_int_id_usuario = l_obj_usuario.a_int_id
                            l_obj_contacto.f_strActualizar(Nothing)

                            ' Credentials are emailed only when a new password was typed, because
                            ' the template receives the plain password.
                            If chb_enviarCorreo.Checked AndAlso txt_contraseña.Text.Trim(ChrW(0)) <> "" Then
                                ' ------------------- ENVIO DE CORREO de creacion, actualizacion o ---------------------------------------

                                lblMensaje.Text = ""
                                ' s_crearMensage writes to lblMensaje, so that label is cleared,
                                ' used as a buffer and its text is moved into lblMensajeAct.
                                s_crearMensage(l_obj_usuario, txt_contraseña.Text)
                                lblMensajeAct.Text += lblMensaje.Text
                                lblMensaje.Text = ""

                            End If

                            ' Any email result text stops the host notification, just as on the
                            ' create path.
                            If lblMensajeAct.Text = "" Then
                                'En este punto ya se hizo el insert
                                MyBase.OnAceptar(Me, New CommandEventArgs("crearUsuario", l_obj_contacto.a_int_id))
                            End If

                        End If
                    End With
                Else
                    lblMensajeAct.Text = Resources.res_mensajes.usuarioNOactivoCorto
                End If
            Else
                lblMensajeAct.Text = Resources.res_mensajes.usuarioNOactivoCorto
            End If
        Else
            'no coinciden las contraseñas
            lblMensajeAct.Text = Resources.res_mensajes.contraseñaDiferente

        End If
    End Sub

    ''' <summary>
    ''' Returns True when any seg_usuario row has this login. Active state is not filtered, and
    ''' quotes are doubled as in the update lookup.
    ''' </summary>
    Private Function f_bol_existeLogin(ByVal p_str_login As String) As Boolean

        ' The current company is passed as a filter only when seg_usuario is flagged as a
        ' multi-company table.
        Dim l_tbl_login As DataTable = seg_usuario.f_dttseg_usuarios("usuario ='" + Replace(p_str_login, "'", "''") + "'", "", "id", IIf(f_bol_tablaMultiempresa("seg_usuario"), f_str_empresaActual(), ""))
        If l_tbl_login.Rows.Count > 0 Then

            Return (True)
        Else

            Return (False)
        End If

    End Function

    ''' <summary>
    ''' Create mode setup: prefills the contact's email and shows the create button only when the
    ''' contact has no linked user.
    ''' </summary>
    Private Sub s_cargarEmail()
        '1. Cargar email del contacto a la hora de la creacion, cagnar email y datos del perfl a la hora de actualizar
        Dim l_obj_contacto As New ter_contacto(a_int_idRegistro, f_int_usuarioActual())
        txt_email.Text = l_obj_contacto.a_str_Email

        'lo relaciono a un usuario?
        If l_obj_contacto.a_int_id_usuario > 0 Then
            tr_perfil.Visible = True

            Dim l_obj_usuario As New seg_usuario(l_obj_contacto.a_int_id_usuario, f_int_usuarioActual())
            txt_login.Text = l_obj_usuario.a_str_usuario

            ' The profile is loaded with -1 as the acting user, unlike the other loads here.
            Dim l_obj_perfil As New seg_perfil(l_obj_usuario.a_int_id_perfil, -1)

            drp_perfil.SelectedValue = CStr(l_obj_perfil.a_int_id)
            ' A contact that already has a user cannot create another from here.
            imb_aceptarLogin.Visible = False
        Else
            'Debe dar opcion de crear usuario
            tr_perfil.Visible = True
            txt_login.Text = ""
            imb_aceptarLogin.Visible = True
            drp_perfil.Visible = True
            drp_perfil.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Sends the login and the typed password through the cuerpo_recordarClave template and appends
    ''' whatever text the sender returns to lblMensaje.
    ''' </summary>
    Private Sub s_crearMensage(ByVal p_obj_usuario As seg_usuario, ByVal p_str_claveEnClaro As String)
        Dim l_str_mensajeAEnviar As String = ""
        Dim l_obj_mail As New MailMessage()
        Dim l_obj_CorreoModel As New samm_logica.CorreoModel()
        ' The address goes both into the model's recipient list and into the MailMessage To list.
        l_obj_CorreoModel.m_strV_destinatarios.Add(p_obj_usuario.a_str_email)

        l_obj_mail.To.Add(p_obj_usuario.a_str_email)
        l_obj_mail.Subject = Resources.res_plantillaMail.asunto_recordarClave
        l_obj_mail.IsBodyHtml = True

        l_obj_CorreoModel.m_msg_mail = l_obj_mail
        ' The array order matters: the template gets the login first and the plain password
        ' second.
        l_str_mensajeAEnviar = New samm_logica.samm_notificacion.Correo(samm_web.web.f_str_sitioWeb(), f_str_empresaActual()).f_str_enviarEMail(l_obj_CorreoModel,
                                                                                        Resources.res_plantillaMail.cuerpo_recordarClave,
                                                                                        New String() {p_obj_usuario.a_str_usuario, p_str_claveEnClaro},
                                                                                        f_int_usuarioActual()
                                                                                        )

        lblMensaje.Text += l_str_mensajeAEnviar


    End Sub
End Class
End Namespace
