' Renders a signature box and handles what it posts back, in one of two modes that Page_Load picks
' on every request. With a numeric con query value it records a contact's own drawn signature,
' guarded by a password. Otherwise it signs the record named by the id and t query values, either
' with a drawn image or with a typed access code. The drawn image arrives as base64 text in the
' hdd_image hidden field, and f_by_obtenerFirma decodes it for both save handlers. Replies from
' the signature layer have the form status|message and are split on the pipe to choose between a
' redirect and an error label.
Imports System.Web
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos

Imports website.samm_web
Imports website.samm_web.web
Imports samm_logica
Imports System.IO
Imports samcore
Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_general_Firma
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Built when the control instance is created, from the current user and company; s_cargarfirma
    ''' and the other methods shown here read nothing from it.
    ''' </summary>
    Private t_obj_contacto As IContacto = FabricaContacto.f_obj_obtenerContacto(f_int_usuarioActual, f_str_empresaActual)
    ''' <summary>
    ''' Signature service shared by every handler here: it reads existing signatures, checks for
    ''' access codes, signs records and creates contact signatures.
    ''' </summary>
    Private t_obj_objeto As IFirmas = FabricaFirmas.f_obj_obtenerFirma(f_str_empresaActual, f_int_usuarioActual)

    ''' <summary>
    '''  Evento que se produce cuando se hace click en guardar y se necesita firmar un documento.
    ''' </summary>
    Public Event guardar As EventHandler

    ''' <summary>
    ''' Atributo que almacena el valor del estado que se debe cambiar cuando se obtenga el evento de confirmación 
    ''' </summary>
    Private Property a_int_idEstadoACambiar() As Integer
        Get
            ' Page_Load resets this to 0 on every request and s_cargarfirmaObjeto then sets it
            ' again, before any click handler reads it.
            Return ViewState("a_int_idEstadoACambiar")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEstadoACambiar") = value
        End Set
    End Property


    Protected Sub bti_guardar_Click(sender As Object, e As EventArgs) Handles bti_guardar.Click
        ' All signing work is in s_Guardar, which needs a drawn image in hdd_image; without one
        ' the click does nothing.
        s_Guardar()

    End Sub
    Protected Sub bti_probarCodigo_Click(sender As Object, e As EventArgs) Handles probarCodigo.Click
        Dim resultado As String = ""
        ' Signs with the typed access code and no image bytes, for the panel shown when a linked
        ' contact has an access code.
        resultado = t_obj_objeto.f_str_firmarObjeto(Request.QueryString("id"), Request.QueryString("t"), txt_codigoUsuario.Text)
        If resultado.Contains("|") Then
            ' A reply such as exito|message reloads the same URL, and the redirect ends the
            ' request. Any other reply drops through to the error label.
            If resultado.Split("|")(0).Equals(samcore.respuesta.exito.ToString) Then
                Response.Redirect(Request.RawUrl)
            End If
        End If
        ' For a failed reply like error|text the label shows text. A reply without a pipe is shown
        ' whole, and an empty reply hides the label.
        lbl_errorCodigo.Text = If(resultado.Contains("|"), resultado.Split("|")(1), resultado)
        lbl_errorCodigo.Visible = lbl_errorCodigo.Text <> ""
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The application version is appended as a query string, so the script URL changes
        ' whenever the version does.
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "firma", "../../js/Interfaz/firma.js?" & Aplicacion.f_str_version)
        If Not IsPostBack Then
            ' The er value is used as a key into res_mensajes. imb_guardarCodigo_Click puts a
            ' failure message part there when it redirects back.
            If (Request.QueryString("er") IsNot Nothing) Then
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", Request.QueryString("er"))
            End If
        End If
        ' This check runs on postbacks too, so the control layout is rebuilt before the click
        ' handlers run.
        If Me.Page.Request.QueryString("con") IsNot Nothing AndAlso Miscelanea.f_bol_esnumero(Me.Page.Request.QueryString("con")) Then
            s_cargarfirma(Me.Page.Request.QueryString("con"))
        Else
            s_cargarfirmaObjeto()
        End If
    End Sub
    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        ' The hosting page must be a FormularioASPX; on any other page this cast throws.
        With CType(Page, FormularioASPX).popup
            .a_bol_mostrarSAMM = False
            .a_str_parametro = p_str_parametro
            .a_str_titulo = p_str_titulo
            .a_str_control = p_str_control
            .a_bol_visible = True
        End With
    End Sub

    Public Function f_str_nombre() As String
        Return txt_nombre.Text
    End Function
    ''' <summary>
    ''' The three document tables get the same call: the document with the query id moves to the
    ''' state in a_int_idEstadoACambiar, scoped by the company tables and the licence. Any other t
    ''' value leaves the state alone.
    ''' </summary>
    Private Sub s_cambiarEstado()
        If Request.QueryString("t") = "doc_documento_cotizacion" Then
            Dim id As Integer = Request.QueryString("id")
            Dim obj_doc_doc As capadatos.samm_datos.doc_documento = New capadatos.samm_datos.doc_documento(id, f_int_usuarioActual)
            Dim rn_str_respuesta As String = (New samm_logica.Documento).f_str_cambiarEstadoDocumento(obj_doc_doc, a_int_idEstadoACambiar, f_str_empresaActual("doc_documento"), f_str_licencia, f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"))
        ElseIf Request.QueryString("t") = "doc_documento_requisicion" Or Request.QueryString("t") = "doc_documento_ordenCompra" Then
            Dim id As Integer = Request.QueryString("id")
            Dim obj_doc_doc As capadatos.samm_datos.doc_documento = New capadatos.samm_datos.doc_documento(id, f_int_usuarioActual)
            Dim rn_str_respuesta As String = (New samm_logica.Documento).f_str_cambiarEstadoDocumento(obj_doc_doc, a_int_idEstadoACambiar, f_str_empresaActual("doc_documento"), f_str_licencia, f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"))

        End If
    End Sub
    Private Sub s_Guardar()
        ' When the hidden field is empty, this returns Nothing, so the method only clears the
        ' error label and skips signing.
        Dim arr_bytes = f_by_obtenerFirma()
        Dim resultado As String = ""
        lbl_errorCodigo.Text = ""
        If arr_bytes IsNot Nothing Then
            ' An empty access code is passed and the image bytes are supplied, which marks this as
            ' a drawn signature.
            resultado = t_obj_objeto.f_str_firmarObjeto(Request.QueryString("id"), Request.QueryString("t"), "", arr_bytes)
            If resultado.Contains("|") Then
                If resultado.Split("|")(0).Equals(samcore.respuesta.exito.ToString) Then

                    ' Hosting pages get a CommandEventArgs named firma whose argument is the
                    ' message part of the success reply.
                    RaiseEvent guardar(Me, New CommandEventArgs("firma", resultado.Split("|")(1)))
                    If chk_envioCorreo.Checked Then
                        ' The pending state id goes to the e-mail popup as its parameter. The
                        ' state change and the redirect are skipped on this path, and the control
                        ' hides itself.
                        s_activarPopup("ort/pop_correoReporte.ascx", f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "pop_correoReporte"), a_int_idEstadoACambiar)
                        Me.Visible = False
                    Else
                        If a_int_idEstadoACambiar > 0 Then
                            ' Only runs when s_cargarfirmaObjeto found a configured target state;
                            ' 0 means none.
                            s_cambiarEstado()
                        End If

                        Response.Redirect(Request.RawUrl)
                    End If

                End If
            End If
            ' Reached on failure and also on the e-mail path, which does not redirect. In both
            ' cases the message part is shown.
            lbl_errorCodigo.Text = If(resultado.Contains("|"), resultado.Split("|")(1), resultado)
            lbl_errorCodigo.Visible = lbl_errorCodigo.Text <> ""

        End If
    End Sub
    ''' <summary>
    ''' True only when p_int_idEstado is among the states that the current role may reach from the
    ''' document's present state, as listed by Documento.f_dtt_estadosDocumentoActual. An empty list
    ''' gives False.
    ''' </summary>
    Private Function f_bol_validaReglaDeEstados(ByVal p_obj_documento As doc_documento, ByVal p_int_idEstado As Integer) As Boolean
        Dim t_dtt_estados = samm_logica.Documento.f_dtt_estadosDocumentoActual(p_obj_documento.a_int_id, f_int_usuarioActual, f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"), CInt(f_str_rolActual))
        For Each dr As DataRow In t_dtt_estados.Rows
            If dr("id") = p_int_idEstado Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Muestra el control para cargar o no la firma según si ya existe una firma para ese contacto
    ''' </summary>
    Private Sub s_cargarfirma(ByVal p_int_contacto As Integer)
        ' Despite its name, existe is True when the contact has no signature rows. When it is
        ' False, the usuarioConFirma message is shown at the end.
        Dim existe As Boolean = t_obj_objeto.f_dtt_consultarFirmas("id_contacto=" & p_int_contacto, "", "") _
             .Rows.Count = 0
        ' Both client handlers are set: save receives the client id of hdd_image, the field
        ' f_by_obtenerFirma reads, and a confirm prompt can cancel the click.
        imb_guardarCodigo.OnClientClick = "save('" & hdd_image.ClientID & "');"
        imb_guardarCodigo.Attributes("onclick") = "javascript:if(!confirm('¿desea guardar la firma?')){return false;}"
        imb_guardarCodigo.Visible = True
        lbl_confirmarContraseña.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "confirmarContraseña")

        lbl_contraseña.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_contrasena")
        ' This overrides the text set for lbl_confirmarContraseña a few lines above, so the
        ' res_etiquetas_ter label is the one that shows.
        lbl_confirmarContraseña.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_confirmarContrasena")
        rfvContrasena.ErrorMessage = f_str_textoDesdeArchivoRecurso("res_mensajes", "contraseñaVacia")
        rfvContrasenaConfirmar.ErrorMessage = f_str_textoDesdeArchivoRecurso("res_mensajes", "contraseñaVacia")

        ' With imb_guardarCodigo visible, every control below is switched from it: password fields
        ' and the drawn pad are shown, and the code-signing and record-save controls are hidden.
        imb_guardarCodigo.Enabled = imb_guardarCodigo.Visible
        txt_contraseña.Enabled = imb_guardarCodigo.Visible
        txt_contraseña.Visible = imb_guardarCodigo.Visible
        txt_confirmarContraseña.Visible = imb_guardarCodigo.Visible
        txt_confirmarContraseña.Enabled = imb_guardarCodigo.Visible
        vls_login.Visible = imb_guardarCodigo.Visible
        vls_login.Enabled = imb_guardarCodigo.Visible
        lbl_contraseña.Visible = imb_guardarCodigo.Visible
        lbl_confirmarContraseña.Visible = imb_guardarCodigo.Visible

        btn_limpiarfirma.Visible = imb_guardarCodigo.Visible

        firmaEscrita.Visible = imb_guardarCodigo.Visible
        firmaCodigo.Visible = Not imb_guardarCodigo.Visible
        chk_envioCorreo.Visible = Not imb_guardarCodigo.Visible
        txt_codigoUsuario.Enabled = Not imb_guardarCodigo.Visible
        txt_codigoUsuario.Visible = Not imb_guardarCodigo.Visible
        lbl_codigoUsuario.Visible = Not imb_guardarCodigo.Visible
        bti_guardar.Visible = Not imb_guardarCodigo.Visible
        bti_guardar.Enabled = Not imb_guardarCodigo.Visible
        bti_limpiar.Visible = Not imb_guardarCodigo.Visible
        bti_limpiar.Enabled = Not imb_guardarCodigo.Visible
        If existe = False Then
            lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "usuarioConFirma")
        End If

    End Sub

    Private Sub s_cargarfirmaObjeto()

        Dim existeFirmaObjeto As Boolean = False
        ' The contact-registration button stays hidden in this mode, so the password controls
        ' keyed to it are hidden too.
        imb_guardarCodigo.Visible = False
        imb_guardarCodigo.Enabled = imb_guardarCodigo.Visible
        txt_contraseña.Enabled = imb_guardarCodigo.Visible
        txt_contraseña.Visible = imb_guardarCodigo.Visible
        txt_confirmarContraseña.Visible = imb_guardarCodigo.Visible
        vls_login.Visible = imb_guardarCodigo.Visible
        vls_login.Enabled = imb_guardarCodigo.Visible
        lbl_contraseña.Visible = imb_guardarCodigo.Visible
        lbl_confirmarContraseña.Visible = imb_guardarCodigo.Visible

        btn_limpiarfirma.Visible = imb_guardarCodigo.Visible
        firmaEscrita.Visible = Not imb_guardarCodigo.Visible
        firmaCodigo.Visible = Not imb_guardarCodigo.Visible
        txt_codigoUsuario.Enabled = Not imb_guardarCodigo.Visible
        txt_codigoUsuario.Visible = Not imb_guardarCodigo.Visible
        lbl_codigoUsuario.Visible = Not imb_guardarCodigo.Visible
        bti_guardar.Visible = Not imb_guardarCodigo.Visible
        bti_guardar.Enabled = Not imb_guardarCodigo.Visible
        bti_limpiar.Visible = Not imb_guardarCodigo.Visible
        bti_limpiar.Enabled = Not imb_guardarCodigo.Visible

        bti_guardar.OnClientClick = "save('" & hdd_image.ClientID & "');"
        bti_guardar.Attributes("onclick") = "javascript:if(!confirm('¿desea guardar la firma?')){return false;}"

        ' Val turns a non-numeric id into 0. Single quotes in the table name are doubled so the
        ' value stays inside its SQL literal.
        Dim t_dtt_firma = capadatos.samm_datos.gen_firma.f_dttgen_firmas("idobjeto=" & Val(Request.QueryString("id")) & " and tabla='" & Replace(Request.QueryString("t"), "'", "''") & "'", "", "id", f_str_empresaActual("gen_archivo"))
        ' Cleared before the e-mail configuration below can set it, so a value from an earlier
        ' request never carries over.
        a_int_idEstadoACambiar = 0
        bti_guardar.Enabled = True
        lbl_mensajeConfiguracion.Visible = Not bti_guardar.Enabled
        lbl_mensajeConfiguracion.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")

        ' The whole control is hidden once the record already has a signature row, so each record
        ' can be signed from here only once.
        Me.Visible = (t_dtt_firma.Rows.Count = 0)
        txt_codigoUsuario.TextMode = TextBoxMode.Password
        lbl_errorCodigo.Visible = False
        'Se valida si para el objetoFirma existe alguna persona que tenga codigo para firmar en mobile
        If Request.QueryString("t").ToString.ToLower = "ort_reportetecnico" Then
            ' For technical reports, the work orders linked through ort_programacion are gathered
            ' as a comma list. The first order with a contact that has an access code is enough.
            Dim t_str_ordenes() As String = samcore.Miscelanea.f_str_campoToComas(ort_programacion.f_dttort_programaciones("id_reportetecnico=" & Val(Request.QueryString("id")), "", "[id_documento.ot] as 'ot'", ""), "ot").Split(",")
            For Each ot As String In t_str_ordenes
                existeFirmaObjeto = t_obj_objeto.f_bol_existeContactosConCodigoAcceso(ot)
                If existeFirmaObjeto Then Exit For
            Next
        Else
            existeFirmaObjeto = t_obj_objeto.f_bol_existeContactosConCodigoAcceso(Request.QueryString("id"))
        End If

        ' The typed-code panel replaces the drawing pad only when some linked contact has an
        ' access code.
        If existeFirmaObjeto Then
            firmaEscrita.Visible = False
            firmaCodigo.Visible = True
        Else
            firmaEscrita.Visible = True
            firmaCodigo.Visible = False
        End If
        bti_guardar.Focus()
        chk_envioCorreo.Visible = False
        chk_envioCorreo2.Visible = False
        lbl_codigoUsuario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "codigoUsuario")
        Dim t_dtt_envioCorreo As DataTable
        'Se válida si en firmas se debe validar alguna transición de estado según la configuración en envíos de correo
        If Request.QueryString("t") = "doc_documento_cotizacion" Or Request.QueryString("t") = "doc_documento_requisicion" _
            Or Request.QueryString("t") = "doc_documento_ordenCompra" Then
            Dim doc As New doc_documento(Request.QueryString("id"), 0)
            ' In SQL LIKE, _ matches one character, so group_% matches the group code followed by
            ' at least one more character. The rows are limited to the document's subtype.
            t_dtt_envioCorreo = gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like '" & samcore.grupo_email.doc_documento & "_%' AND id_subtipodocumento=" & doc.a_int_id_subtipoDocumento, "",
                                                                     "id,id_estadoTipoDocumento", f_str_empresaActual)
            If t_dtt_envioCorreo.Rows.Count > 0 Then
                ' Only the first matching configuration sets the state that signing should move
                ' the document to.
                a_int_idEstadoACambiar = t_dtt_envioCorreo.Rows(0).Item("id_estadoTipoDocumento")
            End If
            ' For example, if the configured state is 5 and the role's allowed states are 3 and 7,
            ' saving is disabled and the configuration message appears. A target of 0 always
            ' allows saving.
            bti_guardar.Enabled = a_int_idEstadoACambiar = 0 OrElse f_bol_validaReglaDeEstados(doc, a_int_idEstadoACambiar)

            lbl_mensajeConfiguracion.Visible = Not bti_guardar.Enabled
        Else
            t_dtt_envioCorreo = gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like '" & samcore.grupo_email.ort_programacion & "_%' AND tabla='ort_programacion'", "", "id", f_str_empresaActual)

        End If
        ' Any matching e-mail configuration shows both e-mail checkboxes with the same caption.
        ' Only chk_envioCorreo is read by s_Guardar.
        If t_dtt_envioCorreo.Rows.Count > 0 Then
            Dim intId As Integer = t_dtt_envioCorreo.Rows(0).Item("id")
            chk_envioCorreo.Text = f_str_textoDesdeArchivoRecurso("res_botones", "check_correo_reporte")
            chk_envioCorreo.Visible = True
            chk_envioCorreo2.Text = f_str_textoDesdeArchivoRecurso("res_botones", "check_correo_reporte")
            chk_envioCorreo2.Visible = True

        End If

    End Sub
    Protected Sub imb_guardarCodigo_Click(sender As Object, e As EventArgs) Handles imb_guardarCodigo.Click
        lblMensaje.Text = ""
        ' Return URL for the contact-signature page, with con re-encoded so it stays a single
        ' query value.
        Dim rd_str_url As String = Aplicacion.f_str_sitioWeb & "/forms/general/firma.aspx?con=" & HttpUtility.UrlEncode(Request.QueryString("con"))
        Dim lda_by_archivo = f_by_obtenerFirma()

        If lda_by_archivo IsNot Nothing Then
            ' Only txt_contraseña is sent; the confirmation field is checked by the page
            ' validators, not here.
            lblMensaje.Text = t_obj_objeto.f_str_crearFirma(Request.QueryString("con"), txt_contraseña.Text, lda_by_archivo)

            If lblMensaje.Text.Contains("|") Then
                If (lblMensaje.Text.Split(CChar("|")))(0) = respuesta.exito.ToString Then
                    ' On success the window closes and the label is cleared, so it stays hidden.
                    ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "crearFirma", "javascript:window.close();", True)
                    lblMensaje.Text = ""
                Else
                    ' On failure the page reloads with er set to the reply's message part.
                    ' Page_Load then looks this up in res_mensajes, so the message part acts as a
                    ' resource key.
                    ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "ExisteFirma", "javascript:document.location.href='" & HttpUtility.JavaScriptStringEncode(rd_str_url & "&er=" & HttpUtility.UrlEncode((lblMensaje.Text.Split(CChar("|")))(1))) & "';", True)
                End If
            End If
        End If
        ' A reply without a pipe stays in the label as it came back.
        lblMensaje.Visible = lblMensaje.Text <> ""
    End Sub

    Private Function f_by_obtenerFirma() As Byte()
        Dim firma As String = hdd_image.Value
        Dim arr_bytes As Byte() = Nothing

        If firma <> "" Then
            ' Expects a data URL such as data:image/png;base64,<payload>. The marker match ignores
            ' case, and the text after the first marker is decoded.
            If Split(firma, "base64,", -1, CompareMethod.Text).Length > 0 Then

                firma = Split(firma, "base64,", -1, CompareMethod.Text)(1)
                Dim arr_bytes_str As Byte() = System.Text.Encoding.UTF8.GetBytes(firma)
                Dim ruta = HttpContext.Current.Server.MapPath("../../archivos/temp/firma.jpg")
                ' Creates the temp folder under archivos when it is missing, resolved relative to
                ' the current request path.
                If Not Directory.Exists(Server.MapPath("../../archivos/temp")) Then
                    Directory.CreateDirectory(Server.MapPath("../../archivos/temp"))
                End If
                ' Text that is not valid base64 makes Convert.FromBase64String throw a
                ' FormatException.
                arr_bytes = Convert.FromBase64String(firma)
            End If
        End If

        Return arr_bytes
    End Function
End Class
End Namespace
