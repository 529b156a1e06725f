' Edit form for the email sender linked to one mail-sending record. s_enlazar stores that record's
' id in a_int_idRegistro, loads label texts and calls s_inicializar, which looks up the record's
' sender id and either fills the fields from that sender or clears them. The save handler inserts
' a new sender and links it to the record, or updates the linked one. The delete handler
' deactivates the sender and unlinks it. Both handlers reload the form through s_inicializar only
' when every step succeeds, so the saved sender id in ViewState stays in step with the database.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports website.samm_web.web

Namespace samm_componentes
Partial Class controles_gen_inc_remitenteCorreo
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so the id survives postbacks. An unset entry converts to 0, which the save
    ''' handler reads as "no sender yet, insert one".
    ''' </summary>
    Public Property a_int_idRemitenteCorreo As Integer
        Get
            Return ViewState("a_int_idRemitenteCorreo")
        End Get
        Set(ByVal p_int_idRemitenteCorreo As Integer)
            ViewState("a_int_idRemitenteCorreo") = p_int_idRemitenteCorreo
        End Set
    End Property

    ''' <summary>
    ''' The same id test picks both the constructor and whether to insert or update, so an id of 0
    ''' always takes the insert path.
    ''' </summary>
    Protected Sub btn_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardar.Click
        Dim l_objRemitente As gen_remitenteCorreo
        Dim l_strMensaje As String = String.Empty

        If a_int_idRemitenteCorreo = 0 Then
            l_objRemitente = New gen_remitenteCorreo(f_int_usuarioActual)
        Else
            l_objRemitente = New gen_remitenteCorreo(a_int_idRemitenteCorreo, f_int_usuarioActual)
        End If

        l_objRemitente.a_str_credenciales = txt_correoCredenciales.Text
        l_objRemitente.a_str_puerto = txt_correoPuerto.Text
        l_objRemitente.a_str_remitenteCorreo = txt_correoRemitente.Text
        l_objRemitente.a_str_servidor = txt_correoServidor.Text
        ' The radio lists hold 1 or 0, as set in s_inicializar, and that value converts to the
        ' Boolean flag.
        l_objRemitente.a_bol_certificado = rbl_correoCertificado.SelectedValue
        l_objRemitente.a_bol_esGSuite = rbl_correoEsGSuite.SelectedValue
        l_objRemitente.a_str_cuentaCertificado = txt_correoCuentaCertificado.Text
        l_objRemitente.a_str_archivoCertificado = txt_correoArchivoCertificado.Text

        If a_int_idRemitenteCorreo = 0 Then
            ' Only an insert takes the licence and current company. The record is linked only when
            ' the insert returns no message and produced a positive id.
            l_strMensaje = l_objRemitente.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            If String.IsNullOrEmpty(l_strMensaje) AndAlso l_objRemitente.a_int_id > 0 Then
                Dim l_objEnvioCorreo As New gen_envioCorreo(a_int_idRegistro, f_int_usuarioActual)
                l_objEnvioCorreo.a_int_id_remitenteCorreo = l_objRemitente.a_int_id
                ' Points the mail-sending record at the new sender. If this update fails, the new
                ' sender exists but is not linked, and its message is shown.
                l_strMensaje = l_objEnvioCorreo.f_strActualizar(Nothing)
                If String.IsNullOrEmpty(l_strMensaje) Then
                    ' Reloading stores the new sender id in ViewState, so the next save updates it
                    ' instead of inserting a second sender.
                    s_inicializar()
                End If
            End If
        Else
            l_strMensaje = l_objRemitente.f_strActualizar(Nothing)
        End If

        ' Only a non-empty message replaces the label text. After a successful insert,
        ' s_inicializar has already cleared the label.
        s_manejarMensajeError(p_str_mensaje:=l_strMensaje)
    End Sub

    Protected Sub imb_eliminarRemitente_Click(sender As Object, e As ImageClickEventArgs) Handles imb_eliminarRemitente.Click
        Dim l_strError As String = String.Empty
        Dim l_objRemitente As New gen_remitenteCorreo(a_int_idRemitenteCorreo, f_int_usuarioActual)
        ' The sender row is deactivated rather than removed, then unlinked from the record by
        ' setting its sender id to 0.
        l_objRemitente.a_bol_active = False
        l_strError = l_objRemitente.f_strActivar(Nothing)
        If String.IsNullOrEmpty(l_strError) Then
            Dim l_objEnvioCorreo As New gen_envioCorreo(a_int_idRegistro, f_int_usuarioActual)
            l_objEnvioCorreo.a_int_id_remitenteCorreo = 0
            l_strError = l_objEnvioCorreo.f_strActualizar(Nothing)
            If String.IsNullOrEmpty(l_strError) Then
                ' With the link now 0, s_inicializar empties the fields and hides both image
                ' buttons.
                s_inicializar()
            End If
        End If
        s_manejarMensajeError(p_str_mensaje:=l_strError)
    End Sub

    Protected Sub imb_archivosRemitente_Click(sender As Object, e As ImageClickEventArgs) Handles imb_archivosRemitente.Click
        Dim l_strTab As String = "gen_remitenteCorreo"
        ' Placeholder {0} gets the table name and {1} the current sender id. The client-side popup
        ' then opens the file view for that sender.
        Dim l_js As String = "popup_ventanaNuevo('-','' ,'' ,'' ,'&t=arc&tab={0}&id={1}');"
        ScriptManager.RegisterStartupScript(Page,
                                            GetType(Page),
                                            "",
                                            String.Format(l_js,
                                                          l_strTab,
                                                          a_int_idRemitenteCorreo), True)
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        Me.a_int_idRegistro = p_id

        Me.lbl_correoServidor.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoServidor")
        Me.lbl_correoRemitente.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoRemitente")
        Me.lbl_correoCertificado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoCertificado")
        Me.lbl_correoPuerto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoPuerto")
        Me.lbl_correoCredenciales.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoCredenciales")
        Me.lbl_correoEsGSuite.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoEsGSuite")
        Me.lbl_correoCuentaCertificado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoCuentaCertificado")
        Me.lbl_correoArchivoCertificado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoArchivoCertificado")

        imb_archivosRemitente.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoCargarArchivosToolTip")
        imb_eliminarRemitente.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoEliminarToolTip")
        txt_correoArchivoCertificado.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoArchivoCertificadoToolTip")

        s_inicializar()

    End Sub

    Public Sub s_inicializar()
        ' Reads only the sender id column of the record whose id is a_int_idRegistro. The code
        ' expects at least one row and reads the first one.
        Dim l_dttCorreos As DataTable = gen_envioCorreo.f_dttgen_envioCorreos("id = " & Me.a_int_idRegistro,
                                                                              "",
                                                                              "id_remitenteCorreo",
                                                                              f_str_empresaActual())
        Me.a_int_idRemitenteCorreo = l_dttCorreos.Rows(0).Item("id_remitenteCorreo")
        If Me.a_int_idRemitenteCorreo > 0 Then
            Dim l_objRemitente As New gen_remitenteCorreo(a_int_idRemitenteCorreo, f_int_usuarioActual)
            txt_correoCredenciales.Text = l_objRemitente.a_str_credenciales
            txt_correoPuerto.Text = l_objRemitente.a_str_puerto
            txt_correoRemitente.Text = l_objRemitente.a_str_remitenteCorreo
            txt_correoServidor.Text = l_objRemitente.a_str_servidor
            ' Booleans are shown as 1 or 0 so they round-trip through the radio lists when saving.
            rbl_correoCertificado.SelectedValue = IIf(l_objRemitente.a_bol_certificado, 1, 0)
            rbl_correoEsGSuite.SelectedValue = IIf(l_objRemitente.a_bol_esGSuite, 1, 0)
            txt_correoCuentaCertificado.Text = l_objRemitente.a_str_cuentaCertificado
            txt_correoArchivoCertificado.Text = l_objRemitente.a_str_archivoCertificado
            imb_eliminarRemitente.Visible = True
            imb_archivosRemitente.Visible = True
        Else
            s_limpiarCampos()
        End If
        ' Cleared on every load, so a message from an earlier action does not stay after a reload.
        lblMensaje.Text = String.Empty
    End Sub

    Public Sub s_manejarMensajeError(p_str_mensaje As String)
        If Not String.IsNullOrEmpty(p_str_mensaje) Then
            lblMensaje.Text = p_str_mensaje
        End If
    End Sub
    Public Sub s_limpiarCampos()
        txt_correoCredenciales.Text = String.Empty
        txt_correoPuerto.Text = String.Empty
        txt_correoRemitente.Text = String.Empty
        txt_correoServidor.Text = String.Empty
        ' Setting Nothing leaves no option selected in either list.
        rbl_correoCertificado.SelectedValue = Nothing
        rbl_correoEsGSuite.SelectedValue = Nothing
        txt_correoCuentaCertificado.Text = String.Empty
        txt_correoArchivoCertificado.Text = String.Empty
        imb_eliminarRemitente.Visible = False
        imb_archivosRemitente.Visible = False
    End Sub

End Class
End Namespace
