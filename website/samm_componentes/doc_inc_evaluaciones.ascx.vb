' User control for attaching a survey-style evaluation to a document, answering its questions
' through radio-button lists and saving the answers. s_enlazar prepares the control for a document
' id. Choosing an evaluation in bus_evaluacion loads its questions through s_enlazarGrilla, whose
' ItemDataBound handler fills each question's options, and then s_marcarGrilla restores stored
' answers. The accept button persists everything through s_guardarDatos and then marks the grid
' again. Permission flags, the chosen evaluation and the single-survey flag live in ViewState, and
' s_obtenerPermisos runs before the flags are read.
Imports capadatos.samm_datos
Imports website.samm_controles
Imports website.samm_web
Imports controles
Imports System.Web.UI.WebControls
Imports samcore

Namespace samm_componentes
Partial Class controles_doc_inc_evaluaciones
    Inherits Componente

#Region "variables y propiedades"
    ''' <summary>
    ''' Permission to see questions and stored answers, set by s_obtenerPermisos. It is kept in
    ''' ViewState so it survives postbacks, and an unset value reads as False because CBool of
    ''' Nothing is False.
    ''' </summary>
    Public Property a_bol_verResultados() As Boolean
        Get
            Return CBool(ViewState("a_bol_verResultados"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_verResultados") = value
        End Set
    End Property

    ''' <summary>
    ''' Permission to create an evaluation. It decides the final enabled state of btiAceptar and
    ''' whether the option lists stay enabled when no answers are stored yet.
    ''' </summary>
    Public Property a_bol_creaEvaluacion() As Boolean
        Get
            Return CBool(ViewState("a_bol_creaEvaluacion"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_creaEvaluacion") = value
        End Set
    End Property

    ''' <summary>
    ''' Permission to change questions that already have a stored answer; s_marcarGrilla applies it
    ''' per answered question and to the accept button.
    ''' </summary>
    Public Property a_bol_editarEvaluacion() As Boolean
        Get
            Return CBool(ViewState("a_bol_editarEvaluacion"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_editarEvaluacion") = value
        End Set
    End Property

    ''' <summary>
    ''' Evaluation id last chosen in bus_evaluacion, stored by the selection handler; it reads 0
    ''' until set. s_enlazar uses it to preselect the picker and to look up an existing record.
    ''' </summary>
    Public Property a_int_ValorSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_ValorSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_ValorSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' A value of 1 marks a survey that may be filled only once, which locks the fields as soon as
    ''' a document-evaluation record exists; unset reads 0.
    ''' </summary>
    Public Property a_int_encuestaUnica() As Integer
        Get
            Return CInt(ViewState("a_int_encuestaUnica"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_encuestaUnica") = value
        End Set
    End Property
#End Region

#Region "metodos generador"
    ' Herencia de clases para el manejo de eventos
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        ' With a positive current role the base binding runs; otherwise only a_int_idRegistro is
        ' stored, which the subtype lookup below and the other methods rely on.
        If CDbl(web.f_str_rolActual()) > 0 Then
            MyBase.s_enlazar(p_id)
        Else
            a_int_idRegistro = p_id
        End If


        ' Permissions must be loaded before the flags are used further down, for example when the
        ' accept button is enabled at the end.
        s_obtenerPermisos()

        ' The evaluation configuration decides whether the respondent name is required, and the
        ' row holding that field is shown only when its validator is enabled.
        rfv_personaEncuestada.Enabled = FabricaEvaluacion.f_obtenerEvaluacion(web.f_int_usuarioActual(), web.f_str_licencia(True), web.f_str_empresaActual("doc_documento_opcionRespuesta")).f_bol_esRequeridoPersonaEncuestada()
        td_personaEncuestada.Visible = rfv_personaEncuestada.Enabled

        ' The filter is built by concatenating the ids into a condition string; an existing row
        ' means this evaluation was already recorded for the document.
        Dim a_dtt_documentoEvaluacion As System.Data.DataTable = doc_documento_evaluacion.f_dttdoc_documento_evaluaciones("id_documento=" & p_id & " and id_evaluacion=" & a_int_ValorSeleccionado, "", "", web.f_str_empresaActual("doc_documento"))

        ' Revisar cuales campos se deben esconder si la evaluación solo se realiza una vez
        If a_int_encuestaUnica = 1 And a_dtt_documentoEvaluacion.Rows.Count > 0 Then

            ' La encuesta ya fue realizada y no tiene permiso de edición. Se esconden todos los controles de ingreso de datos ya que 
            ' estos datos son definitivos.
            bus_evaluacion.ValorSeleccionado = a_int_ValorSeleccionado
            ' Fills the respondent and date from the first row and disables the picker, date, name
            ' and accept button.
            s_esconderCampos(a_dtt_documentoEvaluacion)

            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "registroNoModificable")

            ' Accept button and observations are hidden only when the resource lookup returned a
            ' non-empty message.
            If lbl_mensaje.Text <> "" Then
                btiAceptar.Visible = False
                tbox_observaciones.Visible = False
            End If
        Else

            ' A remembered evaluation on a single-use survey fixes and hides the picker. Otherwise
            ' it is reset to -1, so the user has to pick an evaluation first.
            If (a_int_ValorSeleccionado <> 0 Or a_int_ValorSeleccionado <> 0) And a_int_encuestaUnica = 1 Then
                bus_evaluacion.ValorSeleccionado = a_int_ValorSeleccionado
                bus_evaluacion.Visible = False
                lbl_check.Visible = False
            Else
                bus_evaluacion.ValorSeleccionado = -1
                bus_evaluacion.Visible = True
                lbl_check.Visible = True
            End If

            ' The picker offers only active evaluations of the document's subtype, read by loading
            ' the document with a_int_idRegistro.
            bus_evaluacion.a_str_filtros = "activa=1 and id_subtipoDocumento=" & New doc_documento(a_int_idRegistro, -1).a_int_id_subtipoDocumento
            bus_evaluacion.s_enlazar()

            ' Binds the questions for whatever value the picker now holds, and the respondent and
            ' date inputs are reset to blank and now.
            s_enlazarGrilla()
            txtPersonaEncuestada.Text = ""
            fecFecha.FechaSeleccionada = Now()
            lbl_mensaje.Text = ""
        End If

        ' For single-use surveys the click first runs client validation and then asks for
        ' confirmation. It is attached only if the button is enabled at this point, before the
        ' permission-based enabling below.
        If a_int_encuestaUnica = 1 And btiAceptar.Enabled Then btiAceptar.Attributes("onclick") = "javascript:if (Page_ClientValidate()){return confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarAceptar") & "')};"

        ' A picker value of 0 or -1 means no evaluation is chosen, so nothing can be entered yet.
        If bus_evaluacion.ValorSeleccionado <= 0 Then
            lbl_observaciones.Visible = False
            tbox_observaciones.Visible = False
            btiAceptar.Visible = False
        End If

        lbl_RealizarEncuestaLink.Visible = False

        ' Hidden on every binding; the selection handler shows it again.
        lbl_observaciones.Visible = False
        ' Set last, so this permission decides the button's enabled state for the binding
        ' regardless of what the steps above did.
        btiAceptar.Enabled = a_bol_creaEvaluacion
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
    End Sub

    ''' <summary>
    ''' Runs when an evaluation is picked. It reloads permissions, builds the link to the public
    ''' survey page and then either locks, or binds and marks, the questions.
    ''' </summary>
    Protected Sub bus_evaluacion_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_evaluacion.seleccionar
        s_obtenerPermisos()

        Dim a_seg_objSeguridad As New samm_logica.Seguridad
        Dim a_dtt_datos As System.Data.DataTable

        lbl_observaciones.Visible = True
        tbox_observaciones.Texto = ""
        txtPersonaEncuestada.Text = ""

        a_int_ValorSeleccionado = bus_evaluacion.ValorSeleccionado
        ' Document and evaluation ids are encrypted into the d and e query values of the public
        ' evaluation page. On that page s_obtenerPermisos grants create and edit but not viewing.
        lbl_RealizarEncuestaLink.Text = "<a href='" & web.f_str_sitioWeb() & "/servicios/srv/evaluacion.aspx?d=" & a_seg_objSeguridad.f_str_encriptar(CStr(a_int_idRegistro), "") & "&e=" & a_seg_objSeguridad.f_str_encriptar(CStr(bus_evaluacion.ValorSeleccionado), "") & "'>  Realizar evaluación OT </a>"
        lbl_RealizarEncuestaLink.Visible = True

        ' Verificar si se ha llenado la encuesta.
        a_dtt_datos = doc_documento_evaluacion.f_dttdoc_documento_evaluaciones("id_documento=" & a_int_idRegistro & " and id_evaluacion=" & bus_evaluacion.ValorSeleccionado, "", "", web.f_str_empresaActual("doc_documento"))

        ' Without view permission the observations and accept button are hidden and no questions
        ' are bound here.
        If a_bol_verResultados Then
            ' A single-use survey that already has a record is locked with the not-modifiable
            ' message. Otherwise the questions are bound and any stored answers are marked.
            If a_dtt_datos.Rows.Count > 0 And a_int_encuestaUnica = 1 Then
                s_esconderCampos(a_dtt_datos)
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "registroNoModificable")
            Else
                s_enlazarGrilla()

                ' Both branches end with an empty message.
                If dtlDatos.Items.Count > 0 And bus_evaluacion.ValorSeleccionado <> -1 Then
                    If lbl_mensaje.Text <> "" Then lbl_mensaje.Text = String.Empty
                Else
                    lbl_mensaje.Text = String.Empty
                End If

                ' Must follow s_enlazarGrilla, because marking walks the freshly bound DataList
                ' items.
                s_marcarGrilla()
            End If

            lbl_observaciones.Visible = True
            tbox_observaciones.Visible = True
            btiAceptar.Visible = True
        Else
            lbl_observaciones.Visible = False
            tbox_observaciones.Visible = False
            btiAceptar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Restores respondent, date, observations and chosen options from the stored record, and sets
    ''' which lists and the accept button stay editable.
    ''' </summary>
    Sub s_marcarGrilla()
        Dim a_dtt_datos As System.Data.DataTable = doc_documento_evaluacion.f_dttdoc_documento_evaluaciones("id_documento=" & a_int_idRegistro & " and id_evaluacion=" & bus_evaluacion.ValorSeleccionado, "", "", web.f_str_empresaActual("doc_documento"))
        Dim a_int_preguntasEncontradas As Integer = 0
        Dim a_ctl_opciones As RadioButtonList

        ' Verificar si se ha llenado la encuesta.
        If a_bol_verResultados Then
            ' With no record for this document and evaluation, only the final check below runs.
            If a_dtt_datos.Rows.Count > 0 Then
                txtPersonaEncuestada.Text = a_dtt_datos.Rows(0)("personaEncuestada")
                fecFecha.FechaSeleccionada = a_dtt_datos.Rows(0)("fechaEncuesta_ff")
                tbox_observaciones.Texto = a_dtt_datos.Rows(0)("observaciones")

                ' The variable is reused for the stored answers, limited through a subquery to
                ' questions of the selected evaluation.
                a_dtt_datos = doc_documento_opcionRespuesta.f_dttdoc_documento_opcionRespuestas("id_documento=" & a_int_idRegistro & " and id_pregunta in(select id from doc_pregunta where id_evaluacion=" & bus_evaluacion.ValorSeleccionado & ")", "", "", web.f_str_empresaActual("doc_documento"))

                Dim a_dtv_resultados As New DataView(a_dtt_datos, "", "", DataViewRowState.CurrentRows)

                ' Recorrer grilla para llenar los datos
                For Each a_dtm_item As DataListItem In dtlDatos.Items
                    a_ctl_opciones = a_dtm_item.FindControl("rblOpciones")

                    ' Each item's question id comes from its hidden lbl_id label and narrows the
                    ' view to that question's stored answer.
                    a_dtv_resultados.RowFilter = "id_pregunta=" & CType(a_dtm_item.FindControl("lbl_id"), Label).Text

                    ' A stored answer is selected only if its option is still in the list;
                    ' inactive options are never bound, so their answers are ignored.
                    If (a_dtv_resultados.Count > 0) AndAlso (a_ctl_opciones.Items.FindByValue(a_dtv_resultados(0)("id_opcionrespuesta")) IsNot Nothing) Then
                        a_ctl_opciones.SelectedValue = a_dtv_resultados(0)("id_opcionrespuesta")

                        ' An answered question stays editable only with edit permission. The
                        ' accept button follows the same permission, and the message is cleared.
                        If a_ctl_opciones.SelectedValue <> vbNullString Then
                            a_ctl_opciones.Enabled = a_bol_editarEvaluacion
                            btiAceptar.Enabled = a_bol_editarEvaluacion
                            lbl_mensaje.Text = ""
                        Else
                            a_int_preguntasEncontradas = a_int_preguntasEncontradas + 1
                        End If
                    End If
                Next
            End If

            ' Si todas las preguntas no han sido contestadas el boton debe estar habilitado
            If a_int_preguntasEncontradas = a_dtt_datos.Rows.Count Then
                ' The counter is compared with the row count of whichever table a_dtt_datos holds.
                ' With no record the table is the empty link query, so 0 = 0 and lists and button
                ' follow create permission. With 3 stored answers all restored, 0 ≠ 3 and the
                ' edit-permission settings remain.
                btiAceptar.Enabled = a_bol_creaEvaluacion

                For Each item As DataListItem In dtlDatos.Items
                    a_ctl_opciones = CType(item.FindControl("rblOpciones"), RadioButtonList)
                    a_ctl_opciones.Enabled = a_bol_creaEvaluacion
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Binds active questions of the selected evaluation in orden order, loading only id and
    ''' pregunta.
    ''' </summary>
    Sub s_enlazarGrilla()
        Dim a_dtt_datos As System.Data.DataTable = doc_pregunta.f_dttdoc_preguntas("activa=1 and id_evaluacion=" & bus_evaluacion.ValorSeleccionado, "orden", "id,pregunta", web.f_str_empresaActual("doc_pregunta"))
        Dim a_int_cont As Integer = 1
        For Each a_dtr_fila As DataRow In a_dtt_datos.Rows
            ' Numbers the text for display only: the second question "Calidad" is shown as "2.
            ' Calidad".
            a_dtr_fila("pregunta") = a_int_cont & ". " & a_dtr_fila("pregunta")
            a_int_cont += 1
        Next

        With dtlDatos
            .DataSource = a_dtt_datos
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' For each question item, runs one query for its active options ordered by orden. List values
    ''' are option ids, which s_marcarGrilla matches and s_guardarDatos saves.
    ''' </summary>
    Protected Sub dtlDatos_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataListItemEventArgs) Handles dtlDatos.ItemDataBound
        Dim a_dtt_datos As System.Data.DataTable = doc_opcionRespuesta.f_dttdoc_opcionRespuestas("activa = 1 and id_pregunta=" & CType(e.Item.FindControl("lbl_id"), Label).Text, "orden", "id,opcionRespuesta", web.f_str_empresaActual("doc_opcionRespuesta"))
        Dim a_rblOpciones As RadioButtonList = CType(e.Item.FindControl("rblOpciones"), RadioButtonList)
        With a_rblOpciones
            .DataSource = a_dtt_datos
            .DataTextField = "opcionRespuesta"
            .DataValueField = "id"
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Saves on a valid page, then locks or re-enables the form and re-marks the grid while keeping
    ''' the save message.
    ''' </summary>
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim a_dtt_datos As System.Data.DataTable
        Dim a_str_mensaje As String

        If Page.IsValid Then
            ' Se deben guardar los datos
            s_guardarDatos()
            ' The message is kept aside because s_marcarGrilla can clear lbl_mensaje when it
            ' restores answers.
            a_str_mensaje = lbl_mensaje.Text

            ' Queried again after saving, so a record inserted just now already counts for the
            ' single-use lock.
            a_dtt_datos = doc_documento_evaluacion.f_dttdoc_documento_evaluaciones("id_documento=" & a_int_idRegistro & " and id_evaluacion=" & bus_evaluacion.ValorSeleccionado, "", "", web.f_str_empresaActual("doc_documento"))

            ' Revisar cuales campos se deben esconder si la evaluación solo se realiza una vez
            If a_int_encuestaUnica = 1 And a_dtt_datos.Rows.Count > 0 Then

                ' La encuesta ya fue realizada y no tiene permiso de edición. Se esconden todos los controles de ingreso de datos ya que estos datos son definitivos.
                s_esconderCampos(a_dtt_datos)
                ' Locks observations and every answered option list on top of the fields
                ' s_esconderCampos disables.
                tbox_observaciones.a_bol_deshabilitar = True
                s_deshabilitaRblOpciones()

            Else
                ' Without the single-use lock the button stays usable only with edit permission.
                btiAceptar.Enabled = a_bol_editarEvaluacion
            End If

            s_marcarGrilla()
            ' s_guardarDatos writes the raw resource text on success; in that case it is replaced
            ' with the text from the resource helper, and any other message is shown as returned.
            If a_str_mensaje = Resources.res_mensajes.actualizacionSatisfactoria Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
            Else
                lbl_mensaje.Text = a_str_mensaje
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts or updates the document-evaluation record and then one answer row per answered
    ''' question, collecting the text returned by each call.
    ''' </summary>
    Sub s_guardarDatos()
        Dim a_str_mensaje As String = ""
        Dim a_dtt_datos As System.Data.DataTable = doc_documento_evaluacion.f_dttdoc_documento_evaluaciones("id_documento=" & a_int_idRegistro & " and id_evaluacion=" & bus_evaluacion.ValorSeleccionado, "", "", web.f_str_empresaActual("doc_documento"))
        ' When the current user id is not positive, the fixed id 2 is used as the acting user.
        Dim a_int_usuarioActual As Integer = IIf(web.f_int_usuarioActual() > 0, web.f_int_usuarioActual(), 2)

        ' At most one record per document and evaluation is expected, so the first matching row is
        ' updated; otherwise a new one is inserted.
        If a_dtt_datos.Rows.Count > 0 Then
            ' Existe la relación y se actualiza
            a_str_mensaje = New doc_documento_evaluacion(CInt(a_dtt_datos.Rows(0)("id")), a_int_usuarioActual) With {.a_dat_fechaEncuesta_ff = fecFecha.FechaSeleccionada, .a_str_personaEncuestada = txtPersonaEncuestada.Text, .a_str_observaciones = tbox_observaciones.Texto}.f_strActualizar(Nothing)
        Else
            ' Se crea la relación
            a_str_mensaje = New doc_documento_evaluacion(0, a_int_usuarioActual) With {.a_int_id_documento = a_int_idRegistro, .a_int_id_evaluacion = bus_evaluacion.ValorSeleccionado, .a_dat_fechaEncuesta_ff = fecFecha.FechaSeleccionada, .a_str_personaEncuestada = txtPersonaEncuestada.Text, .a_str_observaciones = tbox_observaciones.Texto}.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documento_evaluacion"), Nothing)
        End If

        ' Existing answers for this document, limited to questions of the selected evaluation,
        ' decide between update and insert per question.
        a_dtt_datos = doc_documento_opcionRespuesta.f_dttdoc_documento_opcionRespuestas("id_documento=" & a_int_idRegistro & " and id_pregunta in(select id from doc_pregunta where id_evaluacion=" & bus_evaluacion.ValorSeleccionado & ")", "", "", web.f_str_empresaActual("doc_documento"))

        Dim a_dtv_resultados As New DataView(a_dtt_datos, "", "", DataViewRowState.CurrentRows)
        Dim a_ctlListaRadioOpciones As RadioButtonList
        Dim a_int_idPregunta As Integer

        For Each item As DataListItem In dtlDatos.Items
            a_ctlListaRadioOpciones = item.FindControl("rblOpciones")

            ' Questions without a selection are skipped; their stored answers are neither changed
            ' nor removed.
            If a_ctlListaRadioOpciones IsNot Nothing AndAlso a_ctlListaRadioOpciones.SelectedItem IsNot Nothing Then
                ' The label text is converted implicitly to Integer.
                a_int_idPregunta = CType(item.FindControl("lbl_id"), Label).Text

                a_dtv_resultados.RowFilter = "id_pregunta=" & a_int_idPregunta

                ' Each returned text is appended to the message. If all of them come back empty,
                ' the success text is written instead.
                If a_dtv_resultados.Count > 0 Then
                    ' Se actualiza la respuesta
                    With New capadatos.samm_datos.doc_documento_opcionRespuesta(CInt(a_dtv_resultados(0)("id")), a_int_usuarioActual)
                        .a_int_id_documento = a_int_idRegistro
                        .a_int_id_opcionRespuesta = a_ctlListaRadioOpciones.SelectedItem.Value
                        .a_int_id_pregunta = a_int_idPregunta
                        a_str_mensaje = a_str_mensaje & .f_strActualizar(Nothing)
                    End With
                Else
                    ' Se crea la pregunta
                    With New capadatos.samm_datos.doc_documento_opcionRespuesta(0, a_int_usuarioActual)
                        .a_int_id_documento = a_int_idRegistro
                        .a_int_id_opcionRespuesta = a_ctlListaRadioOpciones.SelectedItem.Value
                        .a_int_id_pregunta = a_int_idPregunta
                        a_str_mensaje = a_str_mensaje & .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documento_opcionRespuesta"), Nothing)
                    End With
                End If
            End If
        Next

        lbl_mensaje.Text = a_str_mensaje
        If lbl_mensaje.Text = "" Then lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
    End Sub

    ''' <summary>
    ''' Reads the first row, so callers pass a table with at least one row; every caller checks
    ''' Rows.Count &gt; 0 first.
    ''' </summary>
    Sub s_esconderCampos(ByVal p_dtt As System.Data.DataTable)
        txtPersonaEncuestada.Text = p_dtt.Rows(0)("personaEncuestada")
        fecFecha.FechaSeleccionada = p_dtt.Rows(0)("fechaEncuesta_ff")
        bus_evaluacion.a_bol_deshabilitar = True
        fecFecha.a_bol_deshabilitar = True
        txtPersonaEncuestada.Enabled = False
        btiAceptar.Enabled = False

    End Sub

    ''' <summary>
    ''' Disables only lists that have a selection, leaving unanswered questions as they are.
    ''' </summary>
    Sub s_deshabilitaRblOpciones()
        Dim a_ctlListaRadioOpciones As RadioButtonList

        For Each item As DataListItem In dtlDatos.Items
            a_ctlListaRadioOpciones = item.FindControl("rblOpciones")

            If a_ctlListaRadioOpciones IsNot Nothing AndAlso a_ctlListaRadioOpciones.SelectedItem IsNot Nothing Then
                a_ctlListaRadioOpciones.Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Outside the public evaluation page the flags come from the current user's profile. On that
    ''' page create and edit are granted and viewing results is denied.
    ''' </summary>
    Private Sub s_obtenerPermisos()
        If Not Page.AppRelativeVirtualPath.ToString.Contains("servicios/srv/evaluacion.aspx") Then
            ' The profile id is read from the current user's record and loaded into the security
            ' object before any permission checks.
            Dim a_int_perfil As Integer = New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual(), -1).a_int_id_perfil
            Dim a_seg_objSeguridad As New samm_logica.Seguridad
            a_seg_objSeguridad.s_setPermisos(a_int_perfil)

            a_bol_creaEvaluacion = a_seg_objSeguridad.f_bln_tienePermiso("inc_evaluaciones", "crearEvaluacion")
            a_bol_editarEvaluacion = a_seg_objSeguridad.f_bln_tienePermiso("inc_evaluaciones", "editarEvaluacion")
            a_bol_verResultados = a_seg_objSeguridad.f_bln_tienePermiso("inc_evaluaciones", "versolucionevaluacion")
        Else
            a_bol_creaEvaluacion = True
            a_bol_editarEvaluacion = True
            a_bol_verResultados = False
        End If
    End Sub
#End Region

End Class
End Namespace
