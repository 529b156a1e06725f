' Drives a popup view that shows document reminders (comment records) one at a time and lets the
' user close or postpone each one, optionally setting its task, contact, relevance and the
' document's suggested date. s_establecerParametro opens it from an "id|filter|flag" or
' "alert|flag" string. s_enlazarRecordatorios fills grd_comentario with a page of reminders and
' s_enlazar shows the selected one; the previous and next buttons move within the grid and ask
' Documento.f_int_calcularID for the neighbouring page when they reach either end. State lives in
' ViewState-backed properties plus a_int_idRegistro and a_obj_pop.a_str_parametro, and
' validaridRegistro reads the id back from the parameter whenever it is 0. Saving updates the
' current record, inserts a follow-up, stamps the group's order date and then advances through
' s_enlazarDocSiguiente; the paths that run out of reminders end in s_cerrarComentario.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports CapaDatos.samm_datos
Imports website.samm_web.web
Imports samm_logica

Namespace samm_componentes
Partial Class controles_doc_pop_documentoComentario
    Inherits Componente
    ''' <summary>
    ''' Contacts of the shown document's client. s_enlazar adds Valor and Datos columns to this
    ''' table and binds it to both contact lists, and ViewState keeps it across postbacks.
    ''' </summary>
    Private Property m_dtt_contactos As DataTable
        Get
            Return ViewState("m_dtt_contactos")
        End Get
        Set(value As DataTable)
            ViewState("m_dtt_contactos") = value
        End Set
    End Property
    ''' <summary>
    ''' Reminder date of the last bound record, copied from lbl_fechaComentario in Page_PreRender.
    ''' s_enlazarDocSiguiente compares it with Now to pick the direction of the next page. While the
    ''' ViewState entry is absent, the value converts to the default DateTime.
    ''' </summary>
    Private Property m_dat_fecharecordatorio As DateTime
        Get
            Return (ViewState("m_dat_fecharecordatorio"))
        End Get
        Set(value As DateTime)
            ViewState("m_dat_fecharecordatorio") = value
        End Set
    End Property
    ''' <summary>
    ''' Copy of the table last bound to grd_comentario. s_enlazarDocSiguiente filters the saved row
    ''' out of this copy to find the next reminder without asking the data layer again.
    ''' </summary>
    Private Property m_dtt_grilla As DataTable
        Get
            Return (ViewState("m_dtt_grilla"))
        End Get
        Set(value As DataTable)
            ViewState("m_dtt_grilla") = value
        End Set
    End Property
    ''' <summary>
    ''' Variable que almacena el id del documento cargado en pantalla
    ''' </summary>
    ''' <returns>Int32</returns>
    Private Property m_int_idDocumentoComentario() As Integer
        Get
            Return ViewState("m_int_idDocumentoComentario")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idDocumentoComentario") = value
        End Set
    End Property

    Private Property m_enu_recordatorio() As enu_recordatorio
        Get
            Return ViewState("m_enu_recordatorio")
        End Get
        Set(ByVal value As enu_recordatorio)
            ViewState("m_enu_recordatorio") = value
        End Set
    End Property
    ''' <summary>
    ''' Filter passed to f_dtt_recordatoriosXItems and f_int_calcularID. It comes from the second
    ''' part of the parameter string, or is set to " 1=1 " in alert mode.
    ''' </summary>
    Private Property m_str_filtro() As String
        Get
            Return ViewState("m_str_filtro")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_filtro") = value
        End Set
    End Property
    ''' <summary>
    ''' Grid row index of the reminder being shown; an absent ViewState entry reads as 0. The
    ''' navigation buttons step it, and s_seleccionarItem derives it again from a_int_idRegistro.
    ''' </summary>
    Private Property m_int_itemSeleccionado As Integer
        Get
            Return ViewState("m_int_itemSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("m_int_itemSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' Permission checker used by f_bol_puedeEditar, which reloads the current role's permissions
    ''' before each check.
    ''' </summary>
    Private t_obj_permisos As New samm_logica.Seguridad
    Protected Sub btnAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btnAceptar.Click
        ' Saves only when an option of rbl_recordar is selected. The verVLRrecordar client script
        ' attached in s_inicializarControles runs before the postback.
        If rbl_recordar.SelectedValue IsNot Nothing And rbl_recordar.SelectedValue <> "" Then
            s_guardarRecordatorio()
        End If
    End Sub

    Protected Sub bti_anterior_Click(sender As Object, e As ImageClickEventArgs) Handles bti_anterior.Click
        Dim l_int_actual As Integer

        ' An id of 0 is treated as lost. validaridRegistro rebuilds the id from
        ' a_obj_pop.a_str_parametro and rebinds the grid, then s_seleccionarItem finds its row.
        If a_int_idRegistro = 0 Then
            validaridRegistro(False)
            s_seleccionarItem()
        End If
        l_int_actual = a_int_idRegistro
        ' Applies the stored index to the grid so the first-row test below works on the row that
        ' is actually shown.
        grd_comentario.SelectedIndex = m_int_itemSeleccionado
        ' Still inside the current page: step back one row (index 3 becomes 2) and show that
        ' record.
        If grd_comentario.SelectedIndex > 0 Then
            m_int_itemSeleccionado = m_int_itemSeleccionado - 1
            grd_comentario.SelectedIndex = m_int_itemSeleccionado
            s_enlazarRegistroSeleccionado()
            bti_siguiente.Enabled = True
            bti_anterior.Enabled = True
        Else
            'Se verifica que el doc siguinete tenga id válido para visualizar
            a_int_idRegistro = Documento.f_int_calcularID(New doc_documentoComentario(CType(CType(grd_comentario.Rows(0).FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument, Integer), -1), False, m_str_filtro, f_int_usuarioActual(), f_str_empresaActual, False)

            ' At the first row, the previous page is requested relative to the first row's id with
            ' direction False. A nonzero result clears the grid so s_enlazarRecordatorios reloads
            ' it and, with p_bol_ant, shows its last row. If the result is the same id that was
            ' shown before the move, Previous is disabled.
            If a_int_idRegistro <> 0 Then
                grd_comentario.DataSource = Nothing
                grd_comentario.DataBind()
                s_enlazarRecordatorios(False, False, True, True)
                m_int_itemSeleccionado = grd_comentario.Rows.Count - 1
                If l_int_actual = a_int_idRegistro Then
                    Me.bti_anterior.Enabled = False
                End If
                Me.bti_siguiente.Enabled = True
                grd_comentario.SelectedIndex = m_int_itemSeleccionado
            ElseIf grd_comentario.Rows.Count = 0 Then
                Me.bti_anterior.Enabled = False
                Me.bti_siguiente.Enabled = True
            ElseIf a_int_idRegistro = 0 Then
                m_int_itemSeleccionado = 0
                Me.bti_anterior.Enabled = False
                Me.bti_siguiente.Enabled = True
                a_int_idRegistro = l_int_actual
                grd_comentario.SelectedIndex = m_int_itemSeleccionado
            End If
        End If
        ' Clears the close/postpone choice so it does not carry over to the newly shown reminder.
        rbl_recordar.SelectedValue = Nothing
    End Sub

    Protected Sub bti_siguiente_Click(sender As Object, e As ImageClickEventArgs) Handles bti_siguiente.Click
        Dim l_int_actual As Integer
        If a_int_idRegistro = 0 Then
            validaridRegistro(False)
            s_seleccionarItem()
        End If
        l_int_actual = a_int_idRegistro

        ' Still inside the page: move down one row, for example from index 1 to index 2 of a
        ' four-row grid.
        If m_int_itemSeleccionado < (grd_comentario.Rows.Count - 1) Then
            m_int_itemSeleccionado = m_int_itemSeleccionado + 1
            grd_comentario.SelectedIndex = m_int_itemSeleccionado
            s_enlazarRegistroSeleccionado()
            Me.bti_anterior.Enabled = True
            Me.bti_siguiente.Enabled = True
        Else
            'Se verifica que el doc siguinete tenga id válido para visualizar
            a_int_idRegistro = Documento.f_int_calcularID(New doc_documentoComentario(CType(CType(grd_comentario.Rows(grd_comentario.Rows.Count - 1).FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument, Integer), -1), True, m_str_filtro, f_int_usuarioActual(), f_str_empresaActual, False)

            ' At the last row, the next page is requested relative to the last row's id with
            ' direction True. On success the grid is reloaded and p_bol_sig shows its first row.
            ' Getting back the same id disables Next.
            If (a_int_idRegistro <> 0) Then
                grd_comentario.DataSource = Nothing
                grd_comentario.DataBind()
                m_int_itemSeleccionado = 0
                s_enlazarRecordatorios(False, True, False, True)
                If l_int_actual = a_int_idRegistro Then
                    Me.bti_siguiente.Enabled = False
                End If
                Me.bti_anterior.Enabled = True
                grd_comentario.SelectedIndex = m_int_itemSeleccionado
            ElseIf grd_comentario.Rows.Count = 0 Then
                Me.bti_siguiente.Enabled = False
                Me.bti_anterior.Enabled = True
            ElseIf a_int_idRegistro = 0 Then
                Me.bti_siguiente.Enabled = False
                Me.bti_anterior.Enabled = True
                m_int_itemSeleccionado = grd_comentario.Rows.Count - 1
                a_int_idRegistro = l_int_actual
                grd_comentario.SelectedIndex = m_int_itemSeleccionado
            End If
        End If
        rbl_recordar.SelectedValue = Nothing
    End Sub

    Protected Sub grd_comentario_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_comentario.RowCommand
        ' The CommandArgument of each row's link is the reminder id. Page_PreRender can also reach
        ' s_seleccionaritemGRD, through s_seleccionarRegistroComentario, when the postback target
        ' lies inside the grid.
        s_seleccionaritemGRD(CInt(e.CommandArgument))
    End Sub
    ''' <summary>
    ''' Reached wherever there is no reminder left to show. It deactivates the comment through
    ''' FormularioASPX using the posted __VIEWSTATE_INDEX_KEY, then raises the base Aceptar event
    ''' with no event arguments.
    ''' </summary>
    Private Sub s_cerrarComentario()

        website.samm_web.FormularioASPX.f_str_desactivarComentario(Request.Form("__VIEWSTATE_INDEX_KEY"))
        MyBase.OnAceptar(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Applies the user's choice to the shown reminder and updates the document's suggested date
    ''' when the role may edit that document type. It then inserts a follow-up record linked to the
    ''' group root, stamps the group's order date and advances to the next reminder. A non-empty
    ''' message from the data layer becomes an exception.
    ''' </summary>
    Private Sub s_guardarRecordatorio()
        Dim l_str_mensaje As String = ""

        ' Id lost: the id and filter are rebuilt from "id|filter" in a_obj_pop.a_str_parametro,
        ' the grid is rebound and the row is located.
        If a_int_idRegistro = 0 Then
            a_int_idRegistro = CInt(a_obj_pop.a_str_parametro.Split("|")(0))
            m_str_filtro = a_obj_pop.a_str_parametro.Split("|")(1)
            s_enlazarRecordatorios(False, False, False, False)
            s_seleccionarItem()

        End If
        'Registro de documentoComentario actual
        Dim lobj_documentoComentario As New doc_documentoComentario(a_int_idRegistro, f_int_usuarioActual)
        'Registro nuevo de documentoComentario recordatorio
        Dim lobj_nuevoDocumentoComentario As doc_documentoComentario
        ' The follow-up takes its starting values from the current record, so any field not set
        ' below keeps the current record's value, such as the document.
        lobj_nuevoDocumentoComentario = New doc_documentoComentario(f_int_usuarioActual)

        lobj_nuevoDocumentoComentario = lobj_documentoComentario

        ' A task value of -1 from bus_tarea is stored as task 0, and an empty contact choice is
        ' stored as contact 0.
        If bus_tarea.ValorSeleccionado <> -1 Then
            lobj_nuevoDocumentoComentario.a_int_id_tarea = bus_tarea.ValorSeleccionado
        Else
            lobj_nuevoDocumentoComentario.a_int_id_tarea = 0
        End If
        If drp_contactos.SelectedValue <> "" Then
            lobj_nuevoDocumentoComentario.a_int_id_contacto = CInt(drp_contactos.SelectedValue)
        Else
            lobj_nuevoDocumentoComentario.a_int_id_contacto = 0
        End If
        ' If the radio list came back empty, the choice kept in hdd_recor is used instead.
        If rbl_recordar.SelectedValue = "" Then
            rbl_recordar.SelectedValue = Me.hdd_recor.Value
        End If
        ' The document's suggested date is written only when the role has "editar" on that
        ' document type, and any error text is appended to the message.
        If f_bol_puedeEditar(lobj_documentoComentario.a_int_id_documento) = True Then
            Dim lobj_documento As New doc_documento(lobj_documentoComentario.a_int_id_documento, f_int_usuarioActual)
            lobj_documento.a_dat_fechaSugerida_fh = fec_sugerida.FechaSeleccionada
            l_str_mensaje = l_str_mensaje + lobj_documento.f_strActualizar(Nothing)
        End If

        'Para Aplazar recordatorio
        If rbl_recordar.SelectedValue = 1 Then
            'Se actualiza registro comentario de respuesta
            If fec_fechaRecordar.FechaSeleccionada <> #1/1/1900# Then
                ' A picked date of 1/1/1900 leaves the reminder date taken from the current record
                ' unchanged.
                lobj_nuevoDocumentoComentario.a_dat_fechaRecordar_fh = fec_fechaRecordar.FechaSeleccionada
            End If
            ' Postponing closes the current record and leaves the follow-up open, so the follow-up
            ' becomes the new pending reminder.
            lobj_documentoComentario.a_bol_cerrada = True
            'Se inserta nuevo documentoComentario
            lobj_nuevoDocumentoComentario.a_bol_cerrada = False
            'termina de cerrar el recordatorio original.
            Dim lobj_recordatorio As New doc_documentoComentario(a_int_idRegistro, f_int_usuarioActual)
            ' The stored record is loaded again and closed on its own. This happens only when it
            ' belongs to the current user and is still open.
            If f_int_usuarioActual() = lobj_recordatorio.a_int_id_usuario Then
                If lobj_recordatorio.a_bol_cerrada = False Then
                    lobj_recordatorio.a_bol_cerrada = True
                    lobj_recordatorio.f_strActualizar(Nothing)
                End If
            End If
            ' Relevant: the current record is marked answered and relevant, and the follow-up gets
            ' relevance 1. The follow-up's parent is the group root, which is the current id when
            ' the current record has no parent and the current record's parent otherwise. Example:
            ' postponing root 10 gives a follow-up with parent 10, and postponing that follow-up
            ' again also gives parent 10.
            If chb_relevante.Checked = True Then
                lobj_documentoComentario.a_int_conRespuesta = 1
                lobj_documentoComentario.a_bol_cerrada = True
                lobj_documentoComentario.a_int_relevante = 1
                l_str_mensaje = lobj_documentoComentario.f_strActualizar(Nothing)
                If lobj_documentoComentario.a_int_id_documentoComentario = 0 Then
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id
                Else
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id_documentoComentario
                End If

                lobj_nuevoDocumentoComentario.a_bol_cerrada = False
                lobj_nuevoDocumentoComentario.a_int_relevante = 1
            Else
                lobj_documentoComentario.a_int_conRespuesta = 0
                lobj_documentoComentario.a_bol_cerrada = True
                ' Not relevant: the current record is marked unanswered and its relevance is
                ' normalised, so 0 stays 0 and any other value becomes 1. The follow-up gets
                ' relevance 0.
                If lobj_documentoComentario.a_int_relevante = 0 Then
                    lobj_documentoComentario.a_int_relevante = 0
                Else
                    lobj_documentoComentario.a_int_relevante = 1
                End If
                l_str_mensaje = lobj_documentoComentario.f_strActualizar(Nothing)
                If lobj_documentoComentario.a_int_id_documentoComentario = 0 Then
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id
                Else
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id_documentoComentario
                End If
                lobj_nuevoDocumentoComentario.a_bol_cerrada = False
                lobj_nuevoDocumentoComentario.a_int_relevante = 0

            End If
            If txt_texto.Text <> String.Empty Then
                lobj_nuevoDocumentoComentario.a_str_documentoComentario = txt_texto.Text
            End If
            If txt_comentario.Text <> String.Empty Then
                lobj_nuevoDocumentoComentario.a_str_comentario = txt_comentario.Text
            End If
            ' The follow-up's comment always ends up as txt_comentario's text, even when that text
            ' is empty. The reminder text changes only when txt_texto is not empty.
            lobj_nuevoDocumentoComentario.a_str_comentario = txt_comentario.Text
            lobj_nuevoDocumentoComentario.a_int_conRespuesta = 0
            lobj_nuevoDocumentoComentario.a_int_id_documento = lobj_documentoComentario.a_int_id_documento

            ' The follow-up stores the configured date and the current user as its original date
            ' and user, then is inserted with the license and company.
            lobj_nuevoDocumentoComentario.a_dat_fechaOriginal = f_dta_fechaConfigurada()
            lobj_nuevoDocumentoComentario.a_int_id_usuarioOriginal = f_int_usuarioActual()
            l_str_mensaje = lobj_nuevoDocumentoComentario.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            ' Stamps fechaOrden on every record in the saved reminder's group.
            s_actualizarValores()
        Else
            ' Closing inserts the follow-up already closed, so the closing is recorded without
            ' creating a new pending reminder. Relevance and parent follow the same rules as in
            ' the postpone branch.
            lobj_nuevoDocumentoComentario.a_bol_cerrada = True
            If chb_relevante.Checked = True Then
                lobj_documentoComentario.a_int_conRespuesta = 1
                lobj_documentoComentario.a_bol_cerrada = True
                lobj_documentoComentario.a_int_relevante = 1
                lobj_documentoComentario.a_bol_cerrada = True
                l_str_mensaje = lobj_documentoComentario.f_strActualizar(Nothing)
                If lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = 0 Then
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id
                Else
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id_documentoComentario
                End If
                lobj_nuevoDocumentoComentario.a_bol_cerrada = True
                lobj_nuevoDocumentoComentario.a_int_relevante = 1
            Else

                lobj_documentoComentario.a_int_conRespuesta = 0
                lobj_documentoComentario.a_bol_cerrada = True
                If lobj_documentoComentario.a_int_relevante = 0 Then
                    lobj_documentoComentario.a_int_relevante = 0
                Else
                    lobj_documentoComentario.a_int_relevante = 1
                End If
                l_str_mensaje = lobj_documentoComentario.f_strActualizar(Nothing)
                If lobj_documentoComentario.a_int_id_documentoComentario = 0 Then
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id
                Else
                    lobj_nuevoDocumentoComentario.a_int_id_documentoComentario = lobj_documentoComentario.a_int_id_documentoComentario
                End If
                lobj_nuevoDocumentoComentario.a_bol_cerrada = True
                lobj_nuevoDocumentoComentario.a_int_relevante = 0

            End If
            If txt_texto.Text <> String.Empty Then
                lobj_nuevoDocumentoComentario.a_str_documentoComentario = txt_texto.Text
            End If
            If txt_comentario.Text <> String.Empty Then
                lobj_nuevoDocumentoComentario.a_str_comentario = txt_comentario.Text
            End If
            lobj_nuevoDocumentoComentario.a_int_conRespuesta = 0
            lobj_nuevoDocumentoComentario.a_dat_fechaOriginal = f_dta_fechaConfigurada()
            lobj_nuevoDocumentoComentario.a_int_id_usuarioOriginal = f_int_usuarioActual()
            lobj_nuevoDocumentoComentario.a_str_comentario = txt_comentario.Text
            l_str_mensaje = lobj_nuevoDocumentoComentario.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            s_actualizarValores()

        End If
        ' The records are already written at this point. A failure message is raised with the
        ' localized errorGuardar prefix, and the move to the next reminder below is skipped.
        If l_str_mensaje <> "" Then
            Throw New Exception(f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & l_str_mensaje)
        End If
        lbl_fecha_recordatorio.Text = ""
        ' After a successful save the next reminder is shown, and the choice and relevance box are
        ' reset.
        s_enlazarDocSiguiente()
        rbl_recordar.SelectedValue = Nothing
        chb_relevante.Checked = False
        ' Runs again after s_enlazarDocSiguiente may have changed a_int_idRegistro, so it also
        ' stamps the group of the reminder now shown.
        s_actualizarValores()
    End Sub
    ''' <summary>
    ''' Sets fechaOrden to the current time on every active record of the document that belongs to
    ''' the current reminder's group. The query maps a root's group to its own id, so root 10 and
    ''' every follow-up with parent 10 share group 10. The loop stops at the first update that
    ''' returns a message, and the remaining rows stay unstamped.
    ''' </summary>
    Public Sub s_actualizarValores()
        Dim l_dtTable As New DataTable
        Dim ldtr_Row As DataRow
        Dim l_int_id_doc_comentario As String
        Dim l_str_mensaje As String

        Dim lobj_documentoComentario As New doc_documentoComentario(a_int_idRegistro, f_int_usuarioActual)
        l_dtTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id_documento=" & lobj_documentoComentario.a_int_id_documento & " ", "  id_documentoComentario asc ,doc_documento_fecha_fh desc", "id as id,documentoComentario as doc_documentocomentario_documentocomentario,comentario as doc_documentocomentario_comentario,fechaCreacion as doc_documento_fecha_fh,seg_usuario_creo_nombre  as seg_usuario_nombre, Case when id_documentocomentario =0 then id else id_documentocomentario end as id_documentocomentario,id_usuario,cerrada,recordar,fechaRecordar_fh,fechaOrden", f_str_empresaActual)
        ' A root matches the rows whose group equals its own id, and a follow-up matches the rows
        ' whose group equals its parent.
        If lobj_documentoComentario.a_int_id_documentoComentario = 0 Then

            For Each ldtr_Row In l_dtTable.Rows
                If lobj_documentoComentario.a_int_id = ldtr_Row.Item("id_documentoComentario") Then
                    l_int_id_doc_comentario = ldtr_Row.Item("id")
                    Dim lobj_comentario As New doc_documentoComentario(CInt(l_int_id_doc_comentario), f_int_usuarioActual)
                    lobj_comentario.a_dat_fechaOrden = DateTime.Now
                    l_str_mensaje = lobj_comentario.f_strActualizar(Nothing)
                    If l_str_mensaje <> "" Then
                        Exit Sub
                    End If
                End If
            Next
        Else
            For Each ldtr_Row In l_dtTable.Rows
                If lobj_documentoComentario.a_int_id_documentoComentario = ldtr_Row.Item("id_documentoComentario") Then
                    l_int_id_doc_comentario = ldtr_Row.Item("id")
                    Dim lobj_comentario As New doc_documentoComentario(CInt(l_int_id_doc_comentario), f_int_usuarioActual)
                    lobj_comentario.a_dat_fechaOrden = DateTime.Now
                    l_str_mensaje = lobj_comentario.f_strActualizar(Nothing)
                    If l_str_mensaje <> "" Then
                        Exit Sub
                    End If
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Picks and shows the reminder after the one just saved. Inside the page, the saved id is
    ''' removed from m_dtt_grilla and the row at the same index is taken, so the following row
    ''' slides into place: ids 10, 11, 12 at index 1 become 10, 12, and 12 is picked. At the end of
    ''' the page, or with an empty grid, a new page is fetched. When nothing is left, the path ends
    ''' in s_cerrarComentario.
    ''' </summary>
    Public Sub s_enlazarDocSiguiente()
        Dim l_recordar As Boolean = False

        If grd_comentario.Rows.Count > 0 And m_int_itemSeleccionado < grd_comentario.Rows.Count - 1 Then

            If grd_comentario.Rows.Count = 1 Then
                m_int_itemSeleccionado = 0
                a_int_idRegistro = CType(CType(grd_comentario.Rows(m_int_itemSeleccionado).FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument, Integer)

                If a_int_idRegistro <> 0 Then
                    s_enlazarRecordatorios(False, False, False, True)
                Else
                    s_cerrarComentario()
                End If
            Else
                m_dtt_grilla = New DataView(m_dtt_grilla, "id<> '" & a_int_idRegistro & "'", "", DataViewRowState.CurrentRows).ToTable()
                ' An emptied table leaves id 0, which ends in s_cerrarComentario.
                If m_dtt_grilla.Rows.Count > 0 Then
                    a_int_idRegistro = CInt(m_dtt_grilla.Rows(m_int_itemSeleccionado)("id"))
                Else
                    a_int_idRegistro = 0
                End If
                If a_int_idRegistro <> 0 Then
                    ' The grid still has rows and no direction flag is set, so
                    ' s_enlazarRecordatorios fetches the page again and s_seleccionarItem locates
                    ' the chosen id before that row is bound.
                    s_enlazarRecordatorios(False, False, False, True)
                Else
                    s_cerrarComentario()
                End If
            End If

        Else
            If grd_comentario.Rows.Count > 0 Then
                'Finalizado recorrido del grid se refresca grilla
                grd_comentario.DataSource = Nothing
                ' Clearing the grid makes s_enlazarRecordatorios fetch a fresh page below. The
                ' next id is computed relative to the record just saved, with direction False when
                ' the stored reminder date is already past and True otherwise.
                grd_comentario.DataBind()

                'Si es vencidos cargar vencidos no importa los que quedaron en la lista qye salier de vistos
                'Si son proximos validar que los que quedaron sean proximos, si no calcular nuevo ID de registro para proximos

                If CDate(m_dat_fecharecordatorio) < Now Then
                    l_recordar = False
                Else
                    l_recordar = True
                End If

                a_int_idRegistro = Documento.f_int_calcularID(New doc_documentoComentario(a_int_idRegistro, -1), l_recordar, m_str_filtro, f_int_usuarioActual(), f_str_empresaActual, False)
            End If

            If a_int_idRegistro <> 0 Then
                m_int_itemSeleccionado = 0
                s_enlazarRecordatorios(False, True, False, True)
                ' A fresh page with no rows leaves nothing to show.
                If grd_comentario.Rows.Count = 0 Then
                    s_cerrarComentario()
                    Exit Sub
                End If
            Else
                s_cerrarComentario()
            End If


        End If

    End Sub
    ''' <summary>
    ''' Resets the labels from the resource files and the inputs to their defaults. s_enlazar calls
    ''' this for every record, so control settings made before a bind are overwritten.
    ''' </summary>
    Public Sub s_inicializarControles()

        lbl_comentario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_documentocomentario")
        lbl_fechaComentario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_fecha_fh")
        lbl_tarea.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_tarea")
        lbl_texto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario")
        lbl_aplazado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "vecesAplazado")
        lbl_contacto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto")
        lbl_fechasugerida.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechasugerida_fh")
        lbl_aplazado.Visible = True
        lbl_vecesAplazado.Visible = True
        lbl_vecesAplazado.Enabled = False
        hyp_documento.Visible = True
        hyp_equipo.Visible = True
        hyp_sucursal.Visible = True
        bus_tarea.Visible = True
        bus_tarea.a_bln_obligatorio = False
        bti_anterior.Enabled = True
        bti_siguiente.Enabled = True
        fec_fechaRecordar.Visible = True
        lbl_tarea.Visible = True
        lbl_fecha_recordatorio.Visible = True
        ' The reminder-date row starts hidden. Its client id is passed to the habilitarFecha
        ' script that s_enlazar attaches to rbl_recordar.
        Me.tr_fecha.Attributes("style") = "display:none"
        Me.tr_tarea.Attributes("style") = "display:"
        bus_tarea.ValorSeleccionado = 0

        ' Item 0 is labelled cerrar and item 1 aplazar. s_guardarRecordatorio branches on whether
        ' the selected value is 1.
        rbl_recordar.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cerrar")
        rbl_recordar.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "aplazar")

        lbl_Creacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaCreacion")

        lbl_fecha_recordatorio.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_fecha_ff")
        txt_comentario.Attributes("style") = "width:200px;height:100px"
        hyp_infoContacto.Visible = True
        hyp_infoContacto.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "ver") + "+"
        hyp_infoContacto.ForeColor = System.Drawing.Color.Red
        hyp_infoContacto.Visible = True
        hyp_infoContacto.Attributes("style") = "display:none"

        chb_relevante.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relevante")
        rbl_recordar.SelectedValue = Nothing
        fec_fechaRecordar.a_str_mensaje = "</br>" + f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaRecordatorioMenor")
        ' Reminder dates earlier than today fail validation in group frm_recordatorio, which shows
        ' the fechaRecordatorioMenor text.
        fec_fechaRecordar.m_dat_valorMinimo = Now.Date
        fec_fechaRecordar.m_dat_valorMaximo = #1/1/3999#
        fec_fechaRecordar.a_bol_validarRango = True
        fec_fechaRecordar.a_str_grupoValidacion = "frm_recordatorio"

        bti_actualizar.Visible = False
        ' The client check receives the radio list and hdd_recor; s_guardarRecordatorio falls back
        ' to hdd_recor when the list comes back empty.
        btnAceptar.Attributes("onclick") = "javascript:return verVLRrecordar('" + rbl_recordar.ClientID + "','" + hdd_recor.ClientID + "');"

    End Sub
    ''' <summary>
    ''' Loads and shows reminders for a_int_idRegistro. The grid is fetched only when it has no
    ''' rows, so callers clear it first to force a reload. p_bol_inicial binds the row at
    ''' m_int_itemSeleccionado. Otherwise p_bol_ant selects the last row and p_bol_sig the first;
    ''' with neither, the page is fetched again and the row of a_int_idRegistro is located, and
    ''' p_cargarREG then binds the selected row. A non-positive id goes to s_cerrarComentario.
    ''' </summary>
    Private Sub s_enlazarRecordatorios(p_bol_inicial As Boolean, p_bol_sig As Boolean, p_bol_ant As Boolean, p_cargarREG As Boolean)

        If a_int_idRegistro > 0 Then
            'asgnacion datasource y binding al grid comentarios respuestas
            If grd_comentario.Rows.Count <= 0 Then
                With grd_comentario
                    .DataSource = doc_documentoComentario.f_dtt_recordatoriosXItems(a_int_idRegistro, m_str_filtro, f_int_usuarioActual)
                    .DataKeyNames = New String() {"id"}
                    .DataBind()
                    ' Keeps the bound rows so that s_enlazarDocSiguiente can filter them later.
                    m_dtt_grilla = .DataSource
                End With
            End If
            If grd_comentario.Rows.Count > 0 Then
                If p_bol_inicial = True Then
                    ' On this path the row is bound regardless of p_cargarREG.
                    s_enlazar(CInt(CType(grd_comentario.Rows(m_int_itemSeleccionado).FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument))
                Else
                    If p_bol_ant Then
                        m_int_itemSeleccionado = grd_comentario.Rows.Count - 1
                    ElseIf p_bol_sig = True Then
                        m_int_itemSeleccionado = 0
                    Else
                        With grd_comentario
                            .DataSource = doc_documentoComentario.f_dtt_recordatoriosXItems(a_int_idRegistro, m_str_filtro, f_int_usuarioActual)
                            .DataKeyNames = New String() {"id"}
                            .DataBind()
                            m_dtt_grilla = .DataSource
                        End With
                        s_seleccionarItem()

                    End If
                    If p_cargarREG = True Then
                        s_enlazarRegistroSeleccionado()
                    End If
                End If
            End If
        Else
            s_cerrarComentario()

        End If
    End Sub
    ''' <summary>
    ''' Shows the record whose id is in the CommandArgument of the selected row's link. The stored
    ''' index must fall within the grid's rows.
    ''' </summary>
    Public Sub s_enlazarRegistroSeleccionado()
        s_enlazar(CInt(CType(grd_comentario.Rows(m_int_itemSeleccionado).FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument))
    End Sub
    ''' <summary>
    ''' Accepts "id|flag", "id|filter|flag" or "alert|flag". With flag 1, the id (and the filter, if
    ''' given) are kept in a_obj_pop.a_str_parametro for validaridRegistro, the controls are reset
    ''' and the grid is loaded; "125|1=1|1", for example, sets id 125 and filter "1=1". Without flag
    ''' 1, only the first grid row is rebound, and the id held before the call is restored.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        'Coloca id del comentario y el filtro para hallar siguiente y anterior en la grilla
        Dim l_id_inicial As Integer = a_int_idRegistro
        MyBase.s_establecerParametro(p_str)
        Dim l_bol_guardarRecordatorio As Boolean = True
        If p_str.Split("|")(0) <> "alert" Then
            If p_str IsNot Nothing AndAlso p_str <> "" Then
                If p_str.Split("|").Length = 2 Then
                    ' An empty first part gives id 0.
                    a_int_idRegistro = CInt(IIf(p_str.Split("|")(0) <> "", p_str.Split("|")(0), 0))
                    If p_str.Split("|")(1) = "1" Then
                        a_obj_pop.a_str_parametro = p_str.Split("|")(0)
                        l_bol_guardarRecordatorio = False
                    End If
                End If
                If p_str.Split("|").Length = 3 Then
                    a_int_idRegistro = CInt(IIf(p_str.Split("|")(0) <> "", p_str.Split("|")(0), 0))
                    m_str_filtro = p_str.Split("|")(1)
                    If p_str.Split("|")(2) = "1" Then
                        a_obj_pop.a_str_parametro = p_str.Split("|")(0) + "|" + p_str.Split("|")(1)
                        l_bol_guardarRecordatorio = False
                    End If
                End If
            End If
            ' Stores the id of the document that this comment belongs to.
            m_int_idDocumentoComentario = New doc_documentoComentario(a_int_idRegistro, -1).a_int_id_documento
            If l_bol_guardarRecordatorio = False Then
                m_int_itemSeleccionado = 0
                s_inicializarControles()
                s_enlazarRecordatorios(True, False, False, True)

                ' An empty grid goes to s_cerrarComentario. Otherwise the row of the requested id
                ' is located and bound, replacing the row 0 that s_enlazarRecordatorios bound.
                If grd_comentario.Rows.Count = 0 Then
                    Me.s_cerrarComentario()
                Else
                    Me.s_seleccionarItem()
                    s_enlazarRegistroSeleccionado()
                End If
            Else
                If grd_comentario.Rows.Count > 0 Then
                    m_int_itemSeleccionado = 0
                    s_enlazarRegistroSeleccionado()
                    a_int_idRegistro = l_id_inicial
                Else
                    Me.s_cerrarComentario()
                End If
            End If
        Else
            ' In alert mode, flag 1 stores "id|0" as the parameter and opens on the reminder
            ' chosen by f_int_calcularID.
            If p_str.Split("|")(1) = "1" Then
                a_obj_pop.a_str_parametro = p_str.Split("|")(0) + "|0"
                l_bol_guardarRecordatorio = False
            End If
            If l_bol_guardarRecordatorio = False Then
                s_enlazarUltimoVencido()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens on the reminder that Documento.f_int_calcularID returns with no base record and
    ''' direction False, then sets the filter to " 1=1 ". The initial bind shows row 0; once
    ''' s_seleccionarItem has located the id, that row is bound again. A zero id or an empty grid
    ''' ends in s_cerrarComentario.
    ''' </summary>
    Public Sub s_enlazarUltimoVencido()

        s_inicializarControles()
        a_int_idRegistro = Documento.f_int_calcularID(Nothing, False, Nothing, f_int_usuarioActual(), f_str_empresaActual, False)
        m_str_filtro = " 1=1 "

        m_int_itemSeleccionado = 0
        s_enlazarRecordatorios(True, False, False, True)
        s_seleccionarItem()
        grd_comentario.SelectedIndex = m_int_itemSeleccionado
        If a_int_idRegistro <> 0 Then
            If grd_comentario.Rows.Count > 0 Then
                s_enlazarRegistroSeleccionado()
            Else
                Me.s_cerrarComentario()

            End If
        Else
            Me.s_cerrarComentario()
        End If

    End Sub
    ''' <summary>
    ''' Sets m_int_itemSeleccionado to the data row whose link CommandArgument equals
    ''' a_int_idRegistro. With no match the index is left unchanged, and with duplicate ids the last
    ''' match wins.
    ''' </summary>
    Public Sub s_seleccionarItem()

        For Each l_gvr_row As GridViewRow In grd_comentario.Rows
            If l_gvr_row.RowType = DataControlRowType.DataRow Then
                If CInt(CType(l_gvr_row.FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument) = a_int_idRegistro Then
                    m_int_itemSeleccionado = l_gvr_row.RowIndex
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills the view with reminder p_id: its dates and texts, the document, client, branch and
    ''' equipment links, the postpone count, the contacts and the history link. It then records p_id
    ''' as the current id and stores "p_id|1=1" as the popup parameter.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        s_inicializarControles()
        Dim lobj_documentoComentario As New doc_documentoComentario(p_id, -1)
        Dim lobj_documento As New doc_documento(lobj_documentoComentario.a_int_id_documento, -1)

        Dim lobj_equipo As equ_equipo = Nothing
        Dim lobj_tercero As ter_tercero = Nothing

        Dim l_int_i As Integer = 0
        lbl_fechaComentario.Text = lobj_documentoComentario.a_dat_fechaRecordar_fh
        txt_comentario.Text = lobj_documentoComentario.a_str_comentario
        txt_texto.Text = lobj_documentoComentario.a_str_documentoComentario


        Dim l_bln_bloquear As Boolean

        ' Without edit permission on the document type, the suggested-date picker is disabled and
        ' given the blocked styles.
        l_bln_bloquear = Not f_bol_puedeEditar(lobj_documento.a_int_id)
        bus_tarea.s_enlazar()

        If lobj_documentoComentario.a_int_id_tarea = 0 Then
            lbl_tarea.Visible = False
            bus_tarea.Visible = False
        End If


        fec_sugerida.a_bln_obligatorio = False
        fec_sugerida.FechaSeleccionada = lobj_documento.a_dat_fechaSugerida_fh
        fec_sugerida.s_inicializarControles()
        fec_sugerida.a_bol_deshabilitar = l_bln_bloquear
        If l_bln_bloquear = True Then
            fec_sugerida.CssClass = "txt_fecha_blo"
            fec_sugerida.CssClassHora = "txt_hora_blo"

        Else
            fec_sugerida.CssClass = "txt_fecha"
            fec_sugerida.CssClassHora = "txt_hora"
        End If

        lobj_tercero = New ter_tercero(lobj_documento.a_int_id_tercero_cliente, -1)
        hyp_tercero.Text = lobj_tercero.a_str_tercero
        hyp_tercero.NavigateUrl = f_str_link_tercero(lobj_documento.a_int_id_tercero_cliente)
        hyp_documento.NavigateUrl = f_str_link_documento(New doc_subtipoDocumento(lobj_documento.a_int_id_subtipoDocumento, -1).a_int_id_tipoDocumento) + "?id=" & lobj_documento.a_int_id
        ' An overdue reminder switches the page's popup title to recordatorios plus vencidos and
        ' shows its date in the message style; otherwise the title uses proximos. The title is
        ' replaced only when it lacks that word, so repeated binds leave it as it is.
        If Now > lobj_documentoComentario.a_dat_fechaRecordar_fh() Then
            Dim l_pagina As website.samm_web.FormularioASPX = CType(Me.Page(), website.samm_web.FormularioASPX)
            If l_pagina.popup.a_str_titulo.IndexOf(f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "vencidos")) = -1 Then
                l_pagina.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordatorios") + " " + f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "vencidos")
            End If

            lbl_fechaComentario.CssClass = "lbl_mensaje"
        Else
            Dim l_pagina As website.samm_web.FormularioASPX = CType(Me.Page(), website.samm_web.FormularioASPX)
            If l_pagina.popup.a_str_titulo.IndexOf(f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "proximos")) = -1 Then
                l_pagina.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordatorios") + " " + f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "proximos")
            End If
            lbl_fechaComentario.CssClass = "lbl"
        End If
        If lobj_documentoComentario.a_int_id_documentoComentario <> 0 Then
            ' Counts the closed follow-ups whose parent is the group root, plus the root itself if
            ' it is closed, because AND binds tighter than OR in the filter. A record with no
            ' parent shows 0.
            lbl_vecesAplazado.Text = doc_documentoComentario.f_dttdoc_documentoComentarios("id_documentoComentario=" & lobj_documentoComentario.a_int_id_documentoComentario & " and id_documentoComentario > 0  and cerrada=1  or id=" & lobj_documentoComentario.a_int_id_documentoComentario & " and cerrada=1", "id", "id", f_str_empresaActual).Rows.Count
        Else
            lbl_vecesAplazado.Text = 0
        End If
        hyp_documento.Text = lobj_documento.a_str_prefijo() + "-" + CStr(lobj_documento.a_int_documento_numero())

        ' For quotations, the document link's tooltip also shows the version number.
        If New doc_subtipoDocumento(lobj_documento.a_int_id_subtipoDocumento, -1).a_int_id_tipoDocumento = enu_tipoDocumento.cotizacion Then
            hyp_documento.ToolTip = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_cotizacion_version") + ": " + CStr(New doc_documento_cotizacion(lobj_documento.a_int_id, -1).a_int_version())
        End If


        ' The branch link is built per document type, and an empty URL means there is no branch.
        ' The branch id is read back from the text after "=", so f_str_link_sucursal has to keep
        ' "?id=<n>" as the only "=" in the URL.
        If Documento.f_bol_tieneSucursal(lobj_documento.a_int_id_tipodocumento()) Then
            hyp_sucursal.NavigateUrl = f_str_link_sucursal(lobj_documento.a_int_id, lobj_documento.a_int_id_tipodocumento())
            hyp_sucursal.Text = String.Empty
            If hyp_sucursal.NavigateUrl <> "" Then
                hyp_tercero.Text = lobj_tercero.a_str_tercero + " - "
                hyp_tercero.ToolTip = lobj_tercero.a_str_tercero
                hyp_sucursal.Text = New ter_sucursal(CInt(hyp_sucursal.NavigateUrl.ToString.Split("=")(1)), f_int_usuarioActual()).a_str_sucursal
                hyp_sucursal.Enabled = True
            End If
        Else
            hyp_sucursal.Enabled = False
        End If

        If Documento.f_bol_tieneEquipo(lobj_documento.a_int_id_tipodocumento()) Then
            hyp_equipo.NavigateUrl = f_str_link_equipo(lobj_documento.a_int_id, lobj_documento.a_int_id_tipodocumento())
            hyp_equipo.Text = String.Empty
            If hyp_equipo.NavigateUrl <> "" Then
                lobj_equipo = New equ_equipo(CInt(hyp_equipo.NavigateUrl.ToString.Split("=")(1)), f_int_usuarioActual())
                ' Names longer than 20 characters are cut to 20 and followed by "...", with the
                ' full name kept in the tooltip; a 25-character name loses its last 5 characters.
                If lobj_equipo.a_str_equipo.Length > 20 Then
                    hyp_equipo.Text = lobj_equipo.a_str_equipo.Remove(20, lobj_equipo.a_str_equipo.Length - 20) + "..."
                    hyp_equipo.ToolTip = lobj_equipo.a_str_equipo
                    hyp_equipo.Enabled = True
                Else
                    hyp_equipo.Text = lobj_equipo.a_str_equipo
                    hyp_equipo.Enabled = True
                End If
            End If
        Else
            hyp_equipo.Enabled = False
        End If
        ' From here on, a_int_idRegistro follows the bound record.
        a_int_idRegistro = lobj_documentoComentario.a_int_id

        ' The client script receives the row and date-box ids, plus the reminder date and today's
        ' date as strings.
        rbl_recordar.Attributes("onclick") = "javascript:habilitarFecha('" + rbl_recordar.ClientID + "','" + tr_fecha.ClientID + "','" + fec_fechaRecordar.FindControl("txt_fecha").ClientID + "','" + CStr(lobj_documentoComentario.a_dat_fechaRecordar_fh.Date) + "','" + CStr(Now.Date) + "');"
        fec_fechaRecordar.FechaSeleccionada = CType(lobj_documentoComentario.a_dat_fechaRecordar_fh, DateTime)
        grd_comentario.SelectedIndex = m_int_itemSeleccionado

        btnAceptar.Enabled = True
        Dim l_doc_recordatorio As New doc_documento(lobj_documentoComentario.a_int_id_documento, f_int_usuarioActual())

        m_dtt_contactos = ter_contacto.f_dttter_contactos("id_tercero=" & l_doc_recordatorio.a_int_id_tercero_cliente, "", "", f_str_empresaActual)

        m_dtt_contactos.Columns.Add("Valor", Type.GetType("System.Int32"))
        m_dtt_contactos.Columns.Add("Datos", Type.GetType("System.String"))


        ' For each contact, Valor numbers the rows from 1 and Datos holds an HTML block with
        ' contact, phone, email, address, position, mobile, zone and sectors. Empty optional
        ' fields are left out; the zone line is always included.
        For Each l_dtr_row As DataRow In m_dtt_contactos.Rows

            Dim l_str_sector As String = ""
            Dim l_ter_ As ter_tercero = New ter_tercero(CType(l_dtr_row.Item("id_tercero"), Integer), f_int_usuarioActual)
            Dim l_zona As gen_zona = New gen_zona(l_ter_.a_int_id_zona, f_int_usuarioActual)
            ''Sector
            Dim lobj_dtt_sectores As New DataTable
            lobj_dtt_sectores = ter_tercero_sector.f_dttter_tercero_sectores("active=1 and id_tercero=" & l_ter_.a_int_id, "", "id_sector", f_str_empresaActual)
            For Each dr As DataRow In lobj_dtt_sectores.Rows
                Dim Sector As ter_sector = New ter_sector(dr("id_sector").ToString, f_int_usuarioActual)
                l_str_sector = l_str_sector & Sector.a_str_sector & "-"
            Next
            ' Sector names are joined with "-" and the trailing separator is dropped, so "A-B-"
            ' becomes "A-B".
            If l_str_sector <> "" Then
                l_str_sector = Mid(l_str_sector, 1, Len(l_str_sector) - 1)
            End If
            l_int_i += 1

            l_dtr_row.Item("Valor") = l_int_i


            Dim l_txt_info As String = "<br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto") + ": </b>" & l_dtr_row.Item("contacto")
            If l_dtr_row.Item("telefono").ToString() <> "" Then
                l_txt_info = l_txt_info + "   </br><br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono") + ": </b>" & l_dtr_row.Item("telefono")
            End If

            If l_dtr_row.Item("Email").ToString() <> "" Then
                l_txt_info = l_txt_info + "   </br><br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email") + ": </b>" & l_dtr_row.Item("Email")
            End If

            If l_dtr_row.Item("direccion").ToString() <> "" Then
                l_txt_info = l_txt_info + "   </br><br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion") + ": </b>" & l_dtr_row.Item("direccion")
            End If

            If l_dtr_row.Item("cargo").ToString() <> "" Then
                l_txt_info = l_txt_info + "   </br><br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo") + ": </b>" & l_dtr_row.Item("cargo")
            End If

            If l_dtr_row.Item("telefonomovil").ToString() <> "" Then
                l_txt_info = l_txt_info + "   </br><br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefonomovil") + ": </b>" & l_dtr_row.Item("telefonomovil")
            End If

            l_txt_info = l_txt_info + "   </br><br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_id_zona") + ": </b>" + l_zona.a_str_zona()
            If l_str_sector <> "" Then
                l_txt_info = l_txt_info + "   </br><br><b>" + f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sector_sector") + ": </b>" + l_str_sector
            End If

            l_dtr_row.Item("Datos") = l_txt_info

        Next


        drp_contactos.DataSource = Nothing
        drp_contactos.DataBind()
        drp_contactos.DataSource = m_dtt_contactos
        drp_contactos.DataTextField = "contacto"
        drp_contactos.DataValueField = "id"

        If m_dtt_contactos IsNot Nothing And m_dtt_contactos.Rows.Count > 0 Then
            drp_contactos.DataBind()
        Else
            drp_contactos.Items.Clear()
        End If

        ' A "seleccione" item with an empty value goes first, so each contact sits one position
        ' after its table row.
        drp_contactos.Items.Insert(0, New ListItem(f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), ""))

        ' Selects the saved contact by value, skipping the empty item. If nothing matches, the
        ' list keeps its default selection.
        If lobj_documentoComentario.a_int_id_contacto > 0 Then
            Dim l_item As ListItem
            Dim l_int_index As Integer = 0
            For Each l_item In drp_contactos.Items
                If l_item.Value <> "" Then
                    If l_item.Value = lobj_documentoComentario.a_int_id_contacto Then
                        drp_contactos.SelectedIndex = l_int_index
                        Exit For
                    End If
                End If
                l_int_index += 1
            Next
        Else
            drp_contactos.SelectedIndex = 0
            hyp_infoContacto.Attributes("style") = "display:none"
        End If

        drp_datos.DataSource = m_dtt_contactos
        drp_datos.DataTextField = "Datos"
        drp_datos.DataValueField = "id"


        If m_dtt_contactos IsNot Nothing And m_dtt_contactos.Rows.Count > 0 Then
            drp_datos.DataBind()
        End If
        ' drp_datos also gets one leading empty item, so both lists hold the same index for each
        ' contact; both lists are passed to infoContactos below.
        drp_datos.Items.Insert(0, New ListItem("", ""))
        drp_datos.SelectedIndex = 0

        If m_dtt_contactos IsNot Nothing And m_dtt_contactos.Rows.Count > 0 Then
            For i As Integer = 1 To m_dtt_contactos.Rows.Count - 1
                drp_contactos.Items(i).Attributes.Add("id", m_dtt_contactos.Rows(i)("id"))
            Next
        End If

        ' The "+" info link is shown only when the reminder has a contact.
        If lobj_documentoComentario.a_int_id_contacto <= 0 Then

            hyp_infoContacto.Attributes("style") = "display:none"

        Else

            hyp_infoContacto.Attributes("style") = "display:"

        End If

        ' The creation date is read by id; when no row comes back, the label keeps its current
        ' text.
        Dim l_crear_recordatorio As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("id=" + CStr(lobj_documentoComentario.a_int_id), "fechaCreacion desc", "fechaCreacion", f_str_empresaActual)
        If l_crear_recordatorio.Rows.Count > 0 Then
            lbl_fechaCreacion.Text = l_crear_recordatorio.Rows(0)("fechaCreacion")
        End If
        l_crear_recordatorio = Nothing

        ' The history link opens the document page with nc=1 and idc set to the group root, which
        ' is the parent id or the record's own id when it has no parent. It is visible only for
        ' follow-ups.
        hyp_historico.NavigateUrl = f_str_link_documento(l_doc_recordatorio.a_int_id_tipodocumento()) + "?id=" & l_doc_recordatorio.a_int_id & "&nc=1&idc=" & IIf(lobj_documentoComentario.a_int_id_documentoComentario > 0, lobj_documentoComentario.a_int_id_documentoComentario, lobj_documentoComentario.a_int_id)

        hyp_historico.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas", "verHistoricos")
        hyp_historico.Visible = lobj_documentoComentario.a_int_id_documentoComentario > 0
        ' infoContactos receives both lists, with mode 0 when called from the link and mode 1 when
        ' the contact changes.
        hyp_infoContacto.Attributes("onclick") = "javascript:infoContactos ('" + drp_contactos.ClientID + "','" + drp_datos.ClientID + "',0,'" + hyp_infoContacto.ClientID + "','" + hyp_infoContacto.Text + "');"
        drp_contactos.Attributes("onchange") = "javascript:infoContactos ('" + drp_contactos.ClientID + "','" + drp_datos.ClientID + "',1,'" + hyp_infoContacto.ClientID + "','" + hyp_infoContacto.Text + "');"

        a_obj_pop.a_str_parametro = p_id & "|" & "1=1"
    End Sub

    ''' <summary>
    ''' Absolute URL of the client's page for the given id.
    ''' </summary>
    Private Function f_str_link_tercero(p_int_tercero As Integer) As String
        Return f_str_sitioWeb() + "/forms/ter/ter_tercero.aspx?id=" + CStr(p_int_tercero)
    End Function

    ''' <summary>
    ''' The page name comes from the enum member name; type cotizacion, for example, gives
    ''' /forms/doc/doc_documento_cotizacion.aspx.
    ''' </summary>
    Private Function f_str_link_documento(p_int_tipo As Integer) As String
        Return f_str_sitioWeb() + "/forms/doc/doc_documento_" + CType(p_int_tipo, enu_tipoDocumento).ToString + ".aspx"
    End Function

    ''' <summary>
    ''' Builds the branch page URL from the branch id of the type-specific document. Types not
    ''' listed, and a branch id of 0, both give an empty string.
    ''' </summary>
    Private Function f_str_link_sucursal(p_int_id As Integer, p_int_tipo As Integer) As String
        Dim l_link_sucursal As String = ""
        'Sea creado la relación de documento-contacto se debe ingresar en esta función
        Select Case p_int_tipo
            Case enu_tipoDocumento.alquiler
                l_link_sucursal = f_str_sitioWeb() + "/forms/ter/ter_sucursal.aspx?id=" + CType(New equ_alquiler(p_int_id, f_str_empresaActual()).a_int_id_sucursal, String)
            Case enu_tipoDocumento.cotizacion
                l_link_sucursal = f_str_sitioWeb() + "/forms/ter/ter_sucursal.aspx?id=" + CType(New doc_documento_cotizacion(p_int_id, f_str_empresaActual()).a_int_id_sucursal, String)
            Case enu_tipoDocumento.entrada
                l_link_sucursal = f_str_sitioWeb() + "/forms/ter/ter_sucursal.aspx?id=" + CType(New doc_documento_entrada(p_int_id, f_str_empresaActual()).a_int_id_sucursal, String)
            Case enu_tipoDocumento.ot
                l_link_sucursal = f_str_sitioWeb() + "/forms/ter/ter_sucursal.aspx?id=" + CType(New doc_documento_ot(p_int_id, f_str_empresaActual()).a_int_id_sucursal, String)
            Case enu_tipoDocumento.requisicion
                l_link_sucursal = f_str_sitioWeb() + "/forms/ter/ter_sucursal.aspx?id=" + CType(New doc_documento_requisicion(p_int_id, f_str_empresaActual()).a_int_id_sucursal, String)
            Case enu_tipoDocumento.salida
                l_link_sucursal = f_str_sitioWeb() + "/forms/ter/ter_sucursal.aspx?id=" + CType(New doc_documento_salida(p_int_id, f_str_empresaActual()).a_int_id_sucursal, String)
            Case enu_tipoDocumento.solicitud
                l_link_sucursal = f_str_sitioWeb() + "/forms/ter/ter_sucursal.aspx?id=" + CType(New doc_documento_solicitud(p_int_id, f_str_empresaActual()).a_int_id_sucursal, String)
        End Select
        If l_link_sucursal <> "" AndAlso CInt(l_link_sucursal.Split("=")(1)) = 0 Then
            l_link_sucursal = ""
        End If
        Return l_link_sucursal
    End Function

    ''' <summary>
    ''' Same scheme for equipment, limited to solicitud, ot and cotizacion. Any other type, or an
    ''' equipment id of 0, gives an empty string.
    ''' </summary>
    Private Function f_str_link_equipo(p_int_id As Integer, p_int_tipo As Integer) As String
        Dim l_link_equipo As String = ""
        Select Case p_int_tipo
            Case enu_tipoDocumento.solicitud
                l_link_equipo = f_str_sitioWeb() + "/forms/equ/equ_equipo.aspx?id=" + CType(New doc_documento_solicitud(p_int_id, f_str_empresaActual()).a_int_id_equipo, String)
            Case enu_tipoDocumento.ot
                l_link_equipo = f_str_sitioWeb() + "/forms/equ/equ_equipo.aspx?id=" + CType(New doc_documento_ot(p_int_id, f_str_empresaActual()).a_int_id_equipo, String)
            Case enu_tipoDocumento.cotizacion
                l_link_equipo = f_str_sitioWeb() + "/forms/equ/equ_equipo.aspx?id=" + CType(New doc_documento_cotizacion(p_int_id, f_str_empresaActual()).a_int_id_equipo, String)
        End Select
        If l_link_equipo <> "" AndAlso CInt(l_link_equipo.Split("=")(1)) = 0 Then
            l_link_equipo = ""
        End If
        Return l_link_equipo
    End Function

    ''' <summary>
    ''' Clears the grid so that s_enlazarRecordatorios fetches it again, then binds the row at the
    ''' current index.
    ''' </summary>
    Private Sub s_actualizar()
        grd_comentario.DataSource = Nothing
        grd_comentario.DataBind()
        s_enlazarRecordatorios(True, False, False, True)

    End Sub
    ''' <summary>
    ''' Restores a lost id and filter from a_obj_pop.a_str_parametro, which must hold "id|filter".
    ''' p_bol_dir True forces a full reload through s_actualizar; False binds with the existing rows
    ''' and locates the id. Nothing happens when the id is already set.
    ''' </summary>
    Private Sub validaridRegistro(ByVal p_bol_dir As Boolean)
        If a_int_idRegistro = 0 Then
            a_int_idRegistro = CInt(a_obj_pop.a_str_parametro.Split("|")(0))
            m_str_filtro = a_obj_pop.a_str_parametro.Split("|")(1)
            If p_bol_dir = True Then
                s_actualizar()
            Else
                s_enlazarRecordatorios(False, False, False, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the grid row whose reminder id is p_id. If no row matches, the index keeps its
    ''' previous value but p_id is still bound. Both navigation buttons are enabled when the grid
    ''' has more than one row.
    ''' </summary>
    Private Sub s_seleccionaritemGRD(ByVal p_id As Integer)
        validaridRegistro(False)
        For Each l_gvr_row As GridViewRow In grd_comentario.Rows
            If p_id = CDbl(CType(l_gvr_row.FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument) Then
                m_int_itemSeleccionado = l_gvr_row.RowIndex

            End If
        Next
        s_enlazar(p_id)
        a_int_idRegistro = p_id
        If grd_comentario.Rows.Count > 1 Then
            Me.bti_siguiente.Enabled = True
            Me.bti_anterior.Enabled = True
        End If
        rbl_recordar.SelectedValue = Nothing
    End Sub
    ''' <summary>
    ''' Finds the grid link whose UniqueID equals the posted __EVENTTARGET and selects its reminder,
    ''' using only the first match.
    ''' </summary>
    Private Sub s_seleccionarRegistroComentario()
        validaridRegistro(True)
        For Each l_gvr_row As GridViewRow In grd_comentario.Rows
            If l_gvr_row.FindControl("lnk_recordatorio").UniqueID = Page.Request.Params("__EVENTTARGET").ToString Then
                s_seleccionaritemGRD(CType(l_gvr_row.FindControl("lnk_recordatorio"), Web.UI.WebControls.LinkButton).CommandArgument)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' The permission name is "doc_documento_" plus the document type's enum name, checked for
    ''' "editar" under the current role.
    ''' </summary>
    Private Function f_bol_puedeEditar(ByVal p_int_doc As Integer) As Boolean

        Dim lobj_doc As New doc_documento(p_int_doc)
        t_obj_permisos.s_setPermisos(f_str_rolActual)
        Return t_obj_permisos.f_bln_tienePermiso("doc_documento_" + CType(lobj_doc.a_int_id_tipodocumento, enu_tipoDocumento).ToString(), "editar")

    End Function

    ''' <summary>
    ''' Restores the id if needed, then reloads the grid and rebinds the row at the current index.
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        validaridRegistro(True)
        s_actualizar()
    End Sub

    ''' <summary>
    ''' PreRender runs after the postback event handlers. It therefore keeps the date of the record
    ''' bound in this request for s_enlazarDocSiguiente on a later postback. When the postback
    ''' target is inside grd_comentario, it then selects the clicked reminder.
    ''' </summary>
    Protected Sub Page_PreRender(sender As Object, e As EventArgs) Handles Me.PreRender
        If lbl_fechaComentario.Text <> "" Then
            m_dat_fecharecordatorio = lbl_fechaComentario.Text
        End If
        If Page.IsPostBack Then
            If Page.Request.Params("__EVENTTARGET").ToString.Contains(grd_comentario.UniqueID) Then
                s_seleccionarRegistroComentario()
            End If
        End If
    End Sub
End Class
End Namespace
