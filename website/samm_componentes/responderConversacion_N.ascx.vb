' A user control for replying to one comment in a document's comment thread, and optionally for
' scheduling a reminder for chosen users. On first load, Page_Load fills labels from resource
' files, locks the document picker, preloads one user into the reminder list and binds the
' selected comment. Later postbacks update that list through the dropdown and the grid. The save
' button sends new replies through s_guardarRespuesta and edits through
' s_editarComentario_usuario. On success both close the popup window, and s_actualizarValores
' stamps fechaOrden on every active row of the thread. State that must survive postbacks, such as
' the user table, the thread root id and the selected id, is kept in ViewState.
Imports website.samm_web
Imports AjaxControlToolkit
Imports samm_logica
Imports System.web.UI.WebControls
Imports samm_logica.samm_notificacion


Namespace samm_componentes
''' <summary>
''' Inherits formularioASCX, which supplies a_enu_estadoFormulario, a_int_idRegistroSeleccionado,
''' a_str_uid, a_bln_puedeEditar and OnActualizaGrilla. The save flow reads and writes each of
''' these.
''' </summary>
Public Class controles_formsN_doc_responderConversacion_N
    Inherits formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_documentoComentario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documentoComentario As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_documentoComentario_responder As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The reply editors use the custom textoAvanzado control, so their text is read and written
    ''' through Texto, not Text.
    ''' </summary>
    Protected WithEvents txt_documentoComentario_responder As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_documentoComentario_respuesta As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documentoComentario_respuesta As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents Tr2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_documentoComentario_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documentoComentario_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_comentario_respuesta As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_comentarioRespuesta As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_documento As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Advanced search pickers report "nothing selected" as -1 in ValorSeleccionado. Every read in
    ''' this control checks for -1 before using the value.
    ''' </summary>
    Protected WithEvents bus_documento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_contacto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_contacto As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_recordar As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_recordar As Global.System.Web.UI.WebControls.RadioButtonList
    ''' <summary>
    ''' The reminder date and user rows are plain table rows. They are shown and hidden by writing
    ''' "display:" or "display:none" into their style attribute, not through Visible, so they are
    ''' always rendered and can be toggled client-side.
    ''' </summary>
    Protected WithEvents tr_fechaRecordar As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_fecha_recordatorio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fecha_recordatorio As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents tr_usuario As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_id_usuario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents div_tecnicos As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lbl_sectecnicos As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lbl_tecnico As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents drp_tecnicos As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents grd_tecnicos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents tr_relevante As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents chb_relevante As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents chb_finalizar As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_chbFinalizar As Global.System.Web.UI.WebControls.Label
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    ''' <summary>
    ''' Id of the thread root when the loaded comment is a reply. It is set only by s_enlazar. It
    ''' lives in ViewState so the save postback still has it; a missing key comes back as Nothing,
    ''' which converts to 0.
    ''' </summary>
    Private Property id_documentoComentario() As Integer
        Get
            Return ViewState("id_documentoComentario")
        End Get
        Set(ByVal value As Integer)
            ViewState("id_documentoComentario") = value
        End Set
    End Property
    ''' <summary>
    ''' Copy of a_int_idRegistroSeleccionado taken at the start of s_guardarRespuesta.
    ''' s_finzalizarRespuesta and the finalize call read it, and it restores the selected id before
    ''' the popup closes.
    ''' </summary>
    Private Property id_registroSelect() As Integer
        Get
            Return ViewState("id_registroSelect")
        End Get
        Set(ByVal value As Integer)
            ViewState("id_registroSelect") = value
        End Set
    End Property
    ''' <summary>
    ''' Set in s_enlazar on first load only and not persisted. When false, the record's auxiliary
    ''' data is bound through f_str_enlazarAuxiliares.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Comment service used by s_guardarRespuesta to create the reply row. Page_Load rebuilds it on
    ''' every request because it is not kept in ViewState.
    ''' </summary>
    Private m_i_comentario As samcore.IComentario

    ''' <summary>
    ''' Users chosen to receive the reminder, with string columns "tecnico" (display name) and "id".
    ''' It is stored in ViewState, so rows added or removed during a postback persist until the next
    ''' one. grd_tecnicos is always rebound from it.
    ''' </summary>
    Private Property a_dtt_tecnicos As DataTable
        Get
            Return ViewState("a_dtt_tecnicos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_tecnicos") = value
        End Set
    End Property

    ''' <summary>
    ''' When true, user lists are narrowed to active contacts of the same tercero as the current
    ''' user, found through f_int_obtenercliente.
    ''' </summary>
    Private Property a_bol_esproveedor As Boolean
        Get
            Return ViewState("a_bol_esproveedor")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_esproveedor") = value
        End Set
    End Property

    ''' <summary>
    ''' Evento que se dispara al cargar el control
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The service is created before the IsPostBack test because the save click handler runs
        ' after Load on postbacks and needs it. Initialisation and control styling run only on the
        ' first request. Their order matters: s_cambiarEstadoControles makes the save button
        ' visible again after the permission check inside s_inicializarControles.
        m_i_comentario = samcore.FabricaComentario.f_str_crearComentario(web.f_int_usuarioActual, web.f_str_empresaActual)
        If Not IsPostBack Then
            s_inicializarControles()
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' The grid refresh is raised after the save routine returns, even if that routine only set a
    ''' validation message. If the save throws, the event is not raised.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' A new reply refreshes with the "guardarRegistro" command and an empty argument. An edit
        ' refreshes with "ActualizaGrilla" and the current filter from f_str_obtenerFiltro.
        If a_enu_estadoFormulario = enu_estadoFormulario.Registro_Nuevo Then
            s_guardarRespuesta()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Edicion_Registro Then
            s_editarComentario_usuario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If
    End Sub

    ''' <summary>
    ''' Adds the chosen user to the reminder table. "0" is the "-Seleccione-" placeholder that
    ''' s_cargartecnicos inserts at index 0, so choosing it adds nothing.
    ''' </summary>
    Protected Sub drp_tecnicos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_tecnicos.SelectedIndexChanged

        If drp_tecnicos.SelectedValue <> "0" Then
            ' The quoted filter compares text because the "id" column was created without a type.
            ' Picking user 15 twice therefore leaves a single row with id "15".
            If a_dtt_tecnicos.Select("id='" + drp_tecnicos.SelectedValue + "'").Length = 0 Then
                a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)

                ' The row is appended first and then filled through the last index. This works
                ' because the new row is always the last one in the table.
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("tecnico") = drp_tecnicos.SelectedItem.Text
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id") = drp_tecnicos.SelectedValue

                s_cargargrillatecnicos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes a user from the reminder list. The command argument must match an id already in the
    ''' table; otherwise Select returns an empty array and the (0) index throws.
    ''' </summary>
    Protected Sub grd_tecnicos_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_tecnicos.RowCommand
        If e.CommandName = "eliminar" Then
            a_dtt_tecnicos.Rows.Remove(a_dtt_tecnicos.[Select]("id='" & e.CommandArgument & "'")(0))
            s_cargargrillatecnicos()
        End If
    End Sub

    Protected Sub rbl_recordar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_recordar.SelectedIndexChanged
        ' Both checks are needed: SelectedValue is empty when nothing is chosen, and CDbl would
        ' fail on an empty string.
        If rbl_recordar.SelectedValue IsNot Nothing Then
            If rbl_recordar.SelectedValue <> "" Then

                ' Yes (1) makes the reminder date mandatory with a default of now, shows the date
                ' and user rows, and hides the finalize option, which only applies when not
                ' reminding.
                If CDbl(rbl_recordar.SelectedValue) = 1 Then ' SI
                    fec_fecha_recordatorio.FechaSeleccionada = Date.Now
                    tr_fechaRecordar.Attributes("style") = "display:"
                    tr_usuario.Attributes("style") = "display:"
                    fec_fecha_recordatorio.a_bln_obligatorio = True
                    lbl_chbFinalizar.Visible = False
                    chb_finalizar.Visible = False
                Else
                    'Primero se verifica si el comentario tiene un recordatorio sin finalizar se muestra el checkbox
                    If f_bol_verificarExistenciaRecordatorios(a_int_idRegistroSeleccionado) Then
                        lbl_chbFinalizar.Visible = True
                        chb_finalizar.Visible = True
                        chb_finalizar.Checked = False
                    End If

                    ' Hiding the rows also drops the date requirement and hides any earlier
                    ' message, so a stale reminder error does not stay on screen.
                    tr_fechaRecordar.Attributes("style") = "display:none"
                    tr_usuario.Attributes("style") = "display:none"
                    fec_fecha_recordatorio.a_bln_obligatorio = False
                    lbl_mensaje.Attributes("style") = "display:none"
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Inicializa los controles del formulario con su valor por defecto
    ''' y recursos de idioma.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()

        ' The relevant box starts checked and styled as mandatory. s_guardarRespuesta only marks
        ' the thread as answered when it is checked.
        chb_relevante.Checked = True
        chb_relevante.CssClass = "lblobligatorio"
        'Label facilitar control de recurso de idioma
        lbl_chbFinalizar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "finalizaComen")
        chb_relevante.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relevante")
        lbl_estadoFormulario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_modoresponder")
        lbl_documentoComentario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_documentocomentarioTema")
        lbl_documentoComentario_responder.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_responder")
        lbl_comentario_respuesta.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_respuesta")
        lbl_documento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_id_documento")
        lbl_contacto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto")
        lbl_recordar.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_Pendiente")
        lbl_documentoComentario_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_documentocomentario_codigo")
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

        ' The contact picker is bound here, before its filter is assigned further down. s_enlazar
        ' sets the filter again for the loaded record and binds once more.
        bus_contacto.s_enlazar()
        lbl_id_usuario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_usuario_id_usuario")
        lbl_fecha_recordatorio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_fecha_ff")

        lbl_id_usuario.Visible = True
        imbGuardar.Visible = True
        lbl_fecha_recordatorio.Visible = True
        ' The reminder rows start hidden with the message cleared. The first-load block below then
        ' shows them again, because the radio list defaults to Yes (1).
        tr_fechaRecordar.Attributes("style") = "display:none"
        tr_usuario.Attributes("style") = "display:none"
        rbl_recordar.AutoPostBack = True
        lbl_mensaje.Attributes("style") = "display:none"
        lbl_mensaje.Text = ""

        ' Limits contacts to those of the client tercero of the record built from the "d" query
        ' value, and to accesoActivo = 1. CInt fails when "d" is missing or not numeric.
        bus_contacto.a_str_filtros = "id_tercero=" + CStr(New capadatos.samm_datos.doc_documento(CInt(Request.QueryString("d")), -1).a_int_id_tercero_cliente) + " and accesoActivo = 1"
        ' On first load the user list and reminder table are built, Yes is preselected, and the
        ' date gets the same defaults that rbl_recordar_SelectedIndexChanged applies for Yes.
        If Not IsPostBack Then
            s_cargartecnicos()
            rbl_recordar.SelectedValue = 1
            Dim obj_documentoComentario As New capadatos.samm_datos.doc_documentoComentario(CInt(Request.QueryString("d")), web.f_int_usuarioActual)

            tr_fechaRecordar.Attributes("style") = "display:none"
            tr_usuario.Attributes("style") = "display:none"
            fec_fecha_recordatorio.FechaSeleccionada = Date.Now
            tr_fechaRecordar.Attributes("style") = "display:"
            tr_usuario.Attributes("style") = "display:"
            fec_fecha_recordatorio.a_bln_obligatorio = True


        End If
        ' s_validarEditar runs before s_enlazar. It sets the document picker and the save
        ' permission from the query string; s_enlazar then fills the form fields, and only on
        ' first load.
        s_validarEditar()
        If Request.QueryString("d") <> "" Then
            s_enlazar(CInt(Request.QueryString("d")))
        End If

        ' The inner textboxes of the date control are found by ID, so these IDs must exist inside
        ' that control or DirectCast fails on Nothing.
        DirectCast(fec_fecha_recordatorio.FindControl("txt_hora"), TextBox).CssClass = "txt_hora"
        DirectCast(fec_fecha_recordatorio.FindControl("txt_fecha"), TextBox).CssClass = "txt_fecha"

        ' Range validation rejects reminder dates earlier than tomorrow at midnight. For example,
        ' a form opened on the 10th accepts the 11th at 00:00 but not the 10th at 23:00.
        fec_fecha_recordatorio.a_str_mensaje = "</br>" + web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaRecordatorioMenor")
        fec_fecha_recordatorio.m_dat_valorMinimo = Date.Now.Date.AddDays(1)
        fec_fecha_recordatorio.m_dat_valorMaximo = New Date(1261646496000000000L)
        fec_fecha_recordatorio.a_bol_validarRango = True
    End Sub

    ''' <summary>
    ''' Función usada para los filtros de consulta de la grilla
    ''' </summary>
    ''' <returns>cadena con los filtros</returns>
    ''' <remarks></remarks>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every later condition be appended with a leading " and " whether or not an
        ' earlier one was added. With nothing filled in, the result is just "1=1".
        Dim lstr_filtro As String = "1=1"

        If txt_documentoComentario.Text <> "" Then
            ' Single quotes are doubled so the text stays inside the quoted LIKE literal. For
            ' example, O'Brien becomes [documentoComentario] like '%O''Brien%'.
            lstr_filtro += " and [documentoComentario] like '%" & txt_documentoComentario.Text.Replace("'", "''") & "%'"
        End If

        If txt_documentoComentario_codigo.Text <> "" Then
            lstr_filtro += " and [documentoComentario_codigo] like '%" & txt_documentoComentario_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' The radio value is appended without quotes. With Yes chosen and document 42 picked, the
        ' filter becomes "1=1 and [recordar] = 1 and [id_documento] =42".
        If rbl_recordar.SelectedValue <> "" Then
            lstr_filtro += " and [recordar] = " & rbl_recordar.SelectedValue
        End If

        If bus_documento.ValorSeleccionado <> -1 Then
            lstr_filtro += " and [id_documento] =" & bus_documento.ValorSeleccionado
        End If

        ' Both Nothing (DateTime.MinValue) and 1/1/1900 count as "no date". 1/1/1900 is the
        ' sentinel this control writes when a comment has no reminder.
        If fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> #1/1/1900# Then
            lstr_filtro += " and [fechaRecordar_fh] = " & capadatos.samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_recordatorio.FechaSeleccionada)
        End If

        Return lstr_filtro
    End Function


    ''' <summary>
    ''' Saves a reply in new-record mode. It marks the thread's unanswered rows as answered, creates
    ''' the reply through m_i_comentario, optionally closes the current user's reminder and
    ''' finalizes the thread, then closes the popup. Validation problems are shown in lbl_mensaje
    ''' rather than thrown; failures from the data layer are thrown with the errorGuardar prefix.
    ''' </summary>
    Public Sub s_guardarRespuesta()
        Dim lbol_pertenece As Boolean = False
        Dim lbol_cerrada As Boolean = False
        Dim lint_relevante As Integer = -1
        Dim lint_publico As Integer = 0
        Dim lint_adjunto As Integer = 0
        ' The parent id defaults to the "d" query value, or 0 when "d" is absent. Integer.Parse
        ' throws if "d" is present but not numeric.
        Dim lint_id_documentoComentario As Integer = If(Request.QueryString("d") IsNot Nothing, Integer.Parse(Request.QueryString("d").ToString()), 0)
        Dim lstr_titulo As String = String.Empty
        Dim lstr_mensaje As String = String.Empty
        Dim lstr_metodo As String = String.Empty
        ' 1/1/1900 is the "no date" sentinel used throughout. A reply saved without a reminder is
        ' sent with it as ldat_fechaRecordar.
        Dim ldat_fechaRecordar As Date = #1/1/1900#
        Dim ldat_fecha As Date = #1/1/1900#
        Dim ldat_fechaCierre As Date = #1/1/1900#
        Dim lint_id_contratoDetalleVisita As Integer = 0
        Dim llg_usuarios As New List(Of Int32)
        Dim llg_usuariosEliminados As New ArrayList
        Dim lint_id_documento As Integer
        ' The selection is copied to ViewState before anything else. s_finzalizarRespuesta and
        ' f_str_finalizarComentarios read this copy, and it restores a_int_idRegistroSeleccionado
        ' just before the popup closes.
        id_registroSelect = a_int_idRegistroSeleccionado

        '--  validar si el comentario tiene un id != 0, para poder setearle un 1 en el campo pertenece
        s_verificaComentario(a_int_idRegistroSeleccionado)

        ' The thread is marked as answered only when a comment is selected, the reply has text, a
        ' real date is set and the relevant box is checked. The And operators evaluate every
        ' condition; none of them short-circuits.
        If a_int_idRegistroSeleccionado > 0 And txt_comentarioRespuesta.Texto <> "" And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> #1/1/1900# And chb_relevante.Checked Then
            Dim objdocumentoComentario As capadatos.samm_datos.doc_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            Dim obj_documentoComentario As DataTable = New DataTable

            ' For a reply, this matches the active, unanswered rows whose parent is the same root.
            ' For a root, it matches the root row itself by id.
            If objdocumentoComentario.a_int_id_documentoComentario <> 0 Then
                obj_documentoComentario = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and conRespuesta=0 and id_documentoComentario = " & objdocumentoComentario.a_int_id_documentoComentario & "  ", "", "id,active,id_documentoComentario", web.f_str_empresaActual)
            Else
                obj_documentoComentario = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and conRespuesta=0 and id = " & a_int_idRegistroSeleccionado & "  ", "", "id,active,id_documentoComentario", web.f_str_empresaActual)
            End If

            If obj_documentoComentario.Rows.Count > 0 Then
                ' Each matched row is reloaded by id, given conRespuesta = 1 and saved. The return
                ' value of f_strActualizar is not checked, so one failed row does not stop the
                ' others.
                For Each row As DataRow In obj_documentoComentario.Rows
                    Dim objNumeroDocumentoActualizar As New capadatos.samm_datos.doc_documentoComentario(CInt(row("id")), web.f_int_usuarioActual)
                    'actualizar el comentario 
                    objNumeroDocumentoActualizar.a_int_conRespuesta = 1
                    objNumeroDocumentoActualizar.f_strActualizar(Nothing)

                Next
            End If

        End If

        ' Company-level switch. The Yes branch below schedules a reminder only when it is on;
        ' otherwise it shows noConfiguradoRecordatorio.
        Dim lbol_recordar As Boolean = Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)
        Dim EstadoTransaccion As String = ""
        lbl_mensaje.Text = ""

        Dim obj_documentoComentario2 As New DataTable


        Dim objdocumentoComentario2 As New capadatos.samm_datos.doc_documentoComentario(web.f_str_empresaActual)
        Dim obj_documentoComentario3 As New capadatos.samm_datos.doc_documentoComentario(objdocumentoComentario2.a_int_id_documentoComentario, web.f_int_usuarioActual)
        objdocumentoComentario2.a_int_relevante = 1

        ' The whole creation path runs only without an "id" query value, which means a new reply.
        ' With "id" present, only the answered-marking above and s_actualizarValores run.
        If Request.QueryString("id") = "" Then
            ldat_fechaCierre = Date.Now
            lint_id_documento = obj_documentoComentario3.a_int_id_documento
            ' The title and message start from the topic and code boxes. The title is replaced
            ' with the reply text once the reply text and date checks pass.
            lstr_titulo = txt_documentoComentario.Text
            lstr_mensaje = txt_documentoComentario_codigo.Text
            If txt_comentarioRespuesta.Texto <> "" And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> #1/1/1900# Then
                lstr_titulo = txt_comentarioRespuesta.Texto
                If bus_documento.ValorSeleccionado <> -1 Then
                    lint_id_documento = bus_documento.ValorSeleccionado
                End If

                lint_adjunto = objdocumentoComentario2.a_int_id_tarea
                ldat_fechaRecordar = fec_fecha_recordatorio.FechaSeleccionada

                ' Resolves the parent of the new reply. Example: selected 57 with stored root 12
                ' gives parent 12; selected 57 with root 0 gives parent 57; selected 12 with root
                ' 12 keeps the "d" value from the start of the method.
                If a_int_idRegistroSeleccionado <> id_documentoComentario Then
                    If id_documentoComentario > 0 Then
                        lint_id_documentoComentario = id_documentoComentario
                    Else
                        lint_id_documentoComentario = a_int_idRegistroSeleccionado
                    End If
                End If
                ldat_fecha = Date.Now

                If rbl_recordar.SelectedValue <> Nothing Then
                    ' No (0) path: the user's own open reminder is closed, and the reply is
                    ' created as a new (id 0), closed comment with no reminder date and the single
                    ' user id 0.
                    If CDbl(rbl_recordar.SelectedValue) = 0 Then
                        Me.s_finzalizarRespuesta()

                        lbol_pertenece = False
                        lbol_cerrada = True
                        ldat_fechaRecordar = #1/1/1900#
                        llg_usuarios.Add(0)
                        If chb_relevante.Checked Then
                            lint_relevante = 1
                        Else
                            lint_relevante = 0
                        End If
                        EstadoTransaccion = m_i_comentario.f_str_crearComentario(0, lstr_mensaje, lstr_titulo, lstr_metodo, lbol_pertenece, lbol_cerrada, lint_id_documento, llg_usuarios, lint_adjunto, ldat_fechaRecordar, ldat_fechaCierre, ldat_fecha, lint_id_documentoComentario, lint_publico, lint_relevante, lint_id_contratoDetalleVisita)

                        If EstadoTransaccion = "" Then
                            ' Finalizing runs only after the reply was created without error, and
                            ' only if the user ticked the box offered by
                            ' rbl_recordar_SelectedIndexChanged. The checked state is passed as
                            ' the string "True".
                            If chb_finalizar.Checked Then
                                Dim EstadoTransaccion2 As String = CStr(chb_finalizar.Checked)
                                Dim lobj_comentario As New Documento()
                                EstadoTransaccion2 = lobj_comentario.f_str_finalizarComentarios(id_registroSelect, EstadoTransaccion2, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
                            End If
                        End If

                        If EstadoTransaccion <> "" Then
                            Throw New Exception(Resources.res_mensajes.errorGuardar & EstadoTransaccion)
                        End If

                    ElseIf CDbl(rbl_recordar.SelectedValue) = 1 And lbol_recordar = True Then
                        ' Yes path: at least one user must be in the grid and a real date must be
                        ' chosen, otherwise the noConfiguradoRecordatorio message is set. Every
                        ' user in a_dtt_tecnicos receives the reminder through llg_usuarios.
                        If grd_tecnicos.Rows.Count <> 0 And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> #1/1/1900# Then


                            Dim lint_usuarios As String = a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id")

                            For Each row As DataRow In a_dtt_tecnicos.Rows
                                Dim lint_usuario As Integer = row("id")
                                llg_usuarios.Add(lint_usuario)
                            Next

                            lbol_pertenece = False
                            lbol_cerrada = False
                            ' The reminder date comes from the picker, and the comment is created
                            ' open (lbol_cerrada False) so the reminder stays pending.
                            ldat_fechaRecordar = fec_fecha_recordatorio.FechaSeleccionada

                            If a_int_idRegistroSeleccionado <> id_documentoComentario Then
                                If id_documentoComentario > 0 Then
                                    lint_id_documentoComentario = id_documentoComentario
                                Else
                                    lint_id_documentoComentario = a_int_idRegistroSeleccionado
                                End If
                            End If
                            If chb_relevante.Checked Then
                                lint_relevante = 1
                            Else
                                lint_relevante = 0
                            End If


                            ' The current user's own open reminder on the selected comment is
                            ' closed before the new one is created, so the user does not keep the
                            ' reminder they are answering.
                            Me.s_finzalizarRespuesta()
                            EstadoTransaccion = m_i_comentario.f_str_crearComentario(0, lstr_mensaje, lstr_titulo, lstr_metodo, lbol_pertenece, lbol_cerrada, lint_id_documento, llg_usuarios, lint_adjunto, ldat_fechaRecordar, ldat_fechaCierre, ldat_fecha, lint_id_documentoComentario, lint_publico, lint_relevante, lint_id_contratoDetalleVisita)

                            If EstadoTransaccion <> "" Then
                                Throw New Exception(Resources.res_mensajes.errorGuardar & EstadoTransaccion)
                            End If
                        Else
                            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                        End If


                    ElseIf CDbl(rbl_recordar.SelectedValue) = 0 Then

                        Me.s_finzalizarRespuesta()
                        ldat_fechaRecordar = #1/1/1900#
                        lbol_pertenece = True
                        lbol_cerrada = True
                        llg_usuarios.Add(0)
                        If chb_relevante.Checked Then
                            lint_relevante = 1
                        Else
                            lint_relevante = 0
                        End If
                        EstadoTransaccion = m_i_comentario.f_str_crearComentario(a_int_idRegistroSeleccionado, lstr_mensaje, lstr_titulo, lstr_metodo, lbol_pertenece, lbol_cerrada, lint_id_documento, llg_usuarios, lint_adjunto, ldat_fechaRecordar, ldat_fechaCierre, ldat_fecha, lint_id_documentoComentario, lint_publico, lint_relevante, lint_id_contratoDetalleVisita)

                        If EstadoTransaccion <> "" Then
                            Throw New Exception(Resources.res_mensajes.errorGuardar & EstadoTransaccion)
                        End If
                    Else
                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If

                    ' The message stays visible when Yes was chosen without users or a date, or
                    ' when any branch set a message. Only otherwise does the form restore the
                    ' selection and close the popup.
                    If CDbl(rbl_recordar.SelectedValue) = 1 And (grd_tecnicos.Rows.Count = 0 Or fec_fecha_recordatorio.FechaSeleccionada = Nothing Or fec_fecha_recordatorio.FechaSeleccionada = #1/1/1900#) Or lbl_mensaje.Text <> "" Then
                        lbl_mensaje.Attributes("style") = "display:"
                    Else
                        lbl_mensaje.Attributes("style") = "display:none"

                        a_int_idRegistroSeleccionado = id_registroSelect
                        ' With an "nx" query value, the opener is told the new id and given the
                        ' name of its s_busquedaAvanzada_<nx> function to call before the window
                        ' closes. JavaScriptStringEncode escapes nx for the quoted script string.
                        If Request.QueryString("nx") <> "" Then
                            CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" + System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) + "()');window.close()", False)
                        Else
                            CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

                        End If
                        s_cambiarEstadoControles()
                    End If


                Else
                    ' No radio value was chosen, so the user is asked to pick Yes or No before
                    ' anything is created.
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "seleccionarRecordar")
                    lbl_mensaje.Attributes("style") = "display:"
                End If

            Else
                ' Reached when the reply text or the date is missing. Missing text gets its own
                ' message; otherwise the date is the problem and noConfiguradoRecordatorio is
                ' shown.
                If txt_comentarioRespuesta.Texto = "" Then
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "doc_comentario_res")
                Else
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                End If

                lbl_mensaje.Attributes("style") = "display:"
            End If

        End If
        ' Called on every exit path. It does nothing unless lbl_mensaje is still empty, so it only
        ' touches the thread after a successful save.
        s_actualizarValores()

    End Sub

    ''' <summary>
    ''' Emails the users in the reminder table about a reply. If the table is empty, no id list is
    ''' built, lstr_emails stays Nothing, and nothing is sent.
    ''' </summary>
    Public Sub s_enviarCorreo(ByVal doc_documentoComentario As capadatos.samm_datos.doc_documentoComentario)
        Dim lstr_ids As String = ""
        Dim lstr_emails As DataTable = Nothing
        s_validarIds(lstr_ids, doc_documentoComentario.a_int_id_documentoComentario, doc_documentoComentario.a_int_id)
        s_validarIdEmail(lstr_ids, lstr_emails, doc_documentoComentario.a_int_id)

        If lstr_emails IsNot Nothing Then

            ' A mail is sent only when f_bol_validarEnviodeCorreos approves, after the id and
            ' email lookups.
            Dim lobj_correo As New samm_notificacion.Correo(Aplicacion.f_str_sitioWeb, "01")
            If lobj_correo.f_bol_validarEnviodeCorreos Then
                lobj_correo.f_str_enviarRespuestaComentario(doc_documentoComentario, web.f_str_empresaActual, web.f_str_licencia(True), web.f_int_usuarioActual, lstr_emails)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends each user id from a_dtt_tecnicos to a_str_ids, comma-separated. Example: ids 4 and 9
    ''' with an empty start value give "4,9".
    ''' </summary>
    Public Sub s_validarIds(ByRef a_str_ids As String, ByVal doc_documentoComentario_idComentario As String, ByVal doc_documentoComentario_id As String)

        If a_dtt_tecnicos.Rows.Count > 0 Then
            For Each row As DataRow In a_dtt_tecnicos.Rows
                If a_str_ids = "" Then
                    a_str_ids = a_str_ids & row("id")
                Else
                    a_str_ids = a_str_ids & "," & row("id")
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Permite validar los comentarios seleccionandos y los emails asociados a ellos
    ''' </summary>
    ''' <param name="p_str_ids">Identificador de los comentarios seleccionados</param>
    ''' <param name="p_str_emails">Lista de emails asociados</param>
    ''' <remarks></remarks>
    Public Sub s_validarIdEmail(ByRef p_str_ids As String, ByRef p_str_emails As DataTable, ByVal a_int_idComentario As String)
        ' Queries the email column for the listed users. When the id list is empty, p_str_emails
        ' is left as passed in.
        If p_str_ids <> "" Then
            p_str_emails = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in (" & p_str_ids & ") ", "", "email", web.f_str_empresaActual)
        End If
    End Sub

    ''' <summary>
    ''' Saves an edited comment in edit mode, loaded through the "id" query value. The topic, code,
    ''' document, contact and date from the form are copied onto it first. On success, the popup is
    ''' closed the same way as for a new reply.
    ''' </summary>
    Private Sub s_editarComentario_usuario()
        Dim lint_contador As Integer = 0
        Dim obj_documentoComentario As capadatos.samm_datos.doc_documentoComentario = Nothing
        Dim lstr_respuesta As String = ""
        Dim lstr_idUsuario As String = "" '<- id del usuario que se valida al momento de guardar o editar, si hay comentarios mandados a otros usuarios
        Dim ldtt_comentarios As DataTable = Nothing
        Dim lint_id_comentario_nuevo As Integer = 0

        lbl_mensaje.Text = ""

        Dim lbol_recordar As Boolean = Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)

        'obtiene el objeto a guardar o modificar
        obj_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(CInt(Request.QueryString("id")), web.f_int_usuarioActual)
        obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual
        obj_documentoComentario.a_str_documentoComentario = txt_documentoComentario.Text
        obj_documentoComentario.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text
        If bus_documento.ValorSeleccionado <> -1 Then
            obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado
        End If

        If bus_contacto.ValorSeleccionado <> -1 Then
            obj_documentoComentario.a_int_id_contacto = bus_contacto.ValorSeleccionado
        End If

        obj_documentoComentario.a_int_id_tarea = obj_documentoComentario.a_int_id_tarea
        ' The edited record takes the picker's date as its reminder date before the radio value is
        ' examined.
        obj_documentoComentario.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada


        obj_documentoComentario.a_int_relevante = 1

        ' For any value other than 0, the reminder branch below applies. It proceeds only when the
        ' grid holds exactly one user and a real date is chosen.
        If rbl_recordar.SelectedValue <> Nothing Then
            If CDbl(rbl_recordar.SelectedValue) = 0 Then
                If CDbl(rbl_recordar.SelectedValue) = 1 Then
                    If CDbl(rbl_recordar.SelectedValue) = 0 Then  '0 es no, 1 si

                        lstr_idUsuario = ""
                        obj_documentoComentario.a_int_relevante = 1
                        obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual

                        obj_documentoComentario.a_dat_fechaRecordar_fh = #1/1/1900#
                        obj_documentoComentario.a_bol_recordar = True
                        obj_documentoComentario.a_bol_cerrada = True
                        obj_documentoComentario.a_bol_active = True
                        obj_documentoComentario.f_strActivar(Nothing)

                        obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado

                        obj_documentoComentario.a_int_id_usuario = 0

                        If obj_documentoComentario.a_int_id_documentoComentario = 0 Then
                            obj_documentoComentario.a_int_id_documentoComentario = 0
                        Else
                            obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                        End If

                        If Request.QueryString("id") = "" Then
                            lstr_respuesta = obj_documentoComentario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                        Else
                            lstr_respuesta = obj_documentoComentario.f_strActualizar(Nothing)
                        End If

                        If lstr_respuesta <> "" Then
                            Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_respuesta)
                        End If

                    Else
                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If

                Else
                    obj_documentoComentario.a_int_relevante = 1
                    obj_documentoComentario.a_bol_active = True
                    obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual

                    obj_documentoComentario.a_bol_recordar = False
                    obj_documentoComentario.a_bol_cerrada = True
                    obj_documentoComentario.a_bol_active = True
                    obj_documentoComentario.f_strActivar(Nothing)


                    obj_documentoComentario.a_dat_fechaRecordar_fh = #1/1/1900#

                    obj_documentoComentario.a_int_id_usuario = 0

                    If obj_documentoComentario.a_int_id_documentoComentario = 0 Then
                        obj_documentoComentario.a_int_id_documentoComentario = 0

                    Else
                        obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                    End If

                    obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                    obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado

                    '--- actualizar / insertar 
                    If Request.QueryString("id") = "" Then
                        lstr_respuesta = obj_documentoComentario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                    Else
                        lstr_respuesta = obj_documentoComentario.f_strActualizar(Nothing)
                    End If


                    If lstr_respuesta <> "" Then
                        Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_respuesta)
                    End If

                End If

            Else 'recordatorio usuarios

                'modificar / insertar recordatorio a usuarios
                If grd_tecnicos.Rows.Count <> 0 And grd_tecnicos.Rows.Count <= 1 And grd_tecnicos.Rows.Count = 1 And grd_tecnicos.Rows.Count < 2 Then
                    If grd_tecnicos.Rows.Count <> 0 And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> #1/1/1900# Then


                        '-- VALIDAR COMENTARIO RELACIONADO A LA EDICIÓN
                        Dim objcomentario As capadatos.samm_datos.doc_documentoComentario = Nothing
                        ' The comment named by "id" is reloaded to learn which user it is
                        ' currently assigned to. That user id is kept in lstr_idUsuario.
                        If Request.QueryString("id") <> Nothing Then
                            objcomentario = New capadatos.samm_datos.doc_documentoComentario(CInt(Request.QueryString("id")), web.f_int_usuarioActual)
                        End If

                        If objcomentario.a_int_id_usuario <> 0 Then
                            Dim condFiltro As String = " id_cargo in (select id from seg_cargo where active=1) and Active=1 and accesoActivo=1  and habilitado=1"
                            If a_bol_esproveedor Then
                                condFiltro = condFiltro + " and id in (select id_usuario from ter_contacto where active=1 and  id_tercero in (" & f_int_obtenercliente(web.f_int_usuarioActual) & "))"
                            End If
                            lstr_idUsuario = objcomentario.a_int_id_usuario
                        End If


                        Me.f_int_comentarioActual(ldtt_comentarios, lstr_idUsuario)

                        ' Takes the id of the last user in the table after its first "-". Example:
                        ' "jdoe-15" gives "15". A plain "15" has no dash, so IndexOf returns -1,
                        ' the start becomes 0 and the whole string is used.
                        lstr_idUsuario = a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id").ToString.Substring(a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id").ToString.IndexOf("-") + 1)

                        If lstr_idUsuario <> "" Then

                            If Integer.Parse(lstr_idUsuario) > 0 Then
                                'valida comentario existente
                                lint_id_comentario_nuevo = f_int_comentarioExistente(ldtt_comentarios, CInt(lstr_idUsuario))

                                'actualizar o insertar
                                If lint_id_comentario_nuevo = 0 Then
                                    ' Depending on the lookup, the reminder row is either a new
                                    ' record built for the current user or the existing comment
                                    ' reloaded by id.
                                    obj_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(web.f_int_usuarioActual)
                                Else
                                    obj_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(lint_id_comentario_nuevo, web.f_int_usuarioActual)
                                End If

                                obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual
                                obj_documentoComentario.a_int_relevante = 1
                                obj_documentoComentario.a_str_documentoComentario = txt_documentoComentario.Text
                                obj_documentoComentario.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text

                                obj_documentoComentario.a_str_comentario = txt_comentarioRespuesta.Texto
                                If bus_documento.ValorSeleccionado <> -1 Then
                                    obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado
                                End If

                                If bus_contacto.ValorSeleccionado <> -1 Then
                                    obj_documentoComentario.a_int_id_contacto = bus_contacto.ValorSeleccionado
                                End If

                                obj_documentoComentario.a_int_id_tarea = obj_documentoComentario.a_int_id_tarea
                                obj_documentoComentario.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada
                                obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado

                                ' The reminder row is saved open, not recorded as a reminder flag,
                                ' dated from the picker, and assigned to the chosen user.
                                obj_documentoComentario.a_bol_recordar = False
                                obj_documentoComentario.a_bol_cerrada = False
                                obj_documentoComentario.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada
                                obj_documentoComentario.a_int_id_usuario = Integer.Parse(lstr_idUsuario)

                                If obj_documentoComentario.a_int_id_documentoComentario = 0 Then
                                    obj_documentoComentario.a_int_id_documentoComentario = 0
                                Else
                                    obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                                End If

                                lstr_respuesta = obj_documentoComentario.f_strActualizar(Nothing)


                                lint_contador = lint_contador + 1

                                If lstr_respuesta <> "" Then
                                    Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_respuesta)
                                End If
                            End If
                        End If


                    Else
                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If
                End If
            End If
        End If

        ' An empty message means no validation problem. The window-closing script is then emitted
        ' only when the save also returned an empty status, and the thread's sort date is
        ' refreshed.
        If lbl_mensaje.Text = "" Then

            If lstr_respuesta = "" Then
                If Request.QueryString("nx") <> "" Then
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" + System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) + "()');window.close()", False)
                Else
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

                End If
            End If

            lbl_mensaje.Attributes("style") = "display:none"
            s_actualizarValores()

        Else
            lbl_mensaje.Attributes("style") = "display:"
        End If
    End Sub
    Private Sub s_editarComentario_usuario1()
        Dim lint_contador As Integer = 0
        Dim obj_documentoComentario As capadatos.samm_datos.doc_documentoComentario = Nothing
        Dim lstr_respuesta As String = ""
        Dim lstr_idUsuario As String = "" '<- id del usuario que se valida al momento de guardar o editar, si hay comentarios mandados a otros usuarios
        Dim lstr_tecnicosEliminados As New ArrayList
        Dim ldtt_comentarios As DataTable = Nothing
        Dim lint_id_comentario_nuevo As Integer = 0

        lbl_mensaje.Text = ""

        Dim lbol_recordar As Boolean = Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)

        'obtiene el objeto a guardar o modificar
        obj_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(CInt(Request.QueryString("id")), web.f_int_usuarioActual)
        obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual
        obj_documentoComentario.a_str_documentoComentario = txt_documentoComentario.Text
        obj_documentoComentario.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text
        If bus_documento.ValorSeleccionado <> -1 Then
            obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado
        End If

        If bus_contacto.ValorSeleccionado <> -1 Then
            obj_documentoComentario.a_int_id_contacto = bus_contacto.ValorSeleccionado
        End If

        obj_documentoComentario.a_int_id_tarea = obj_documentoComentario.a_int_id_tarea
        obj_documentoComentario.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada


        obj_documentoComentario.a_int_relevante = 1

        If rbl_recordar.SelectedValue <> Nothing Then
            If CDbl(rbl_recordar.SelectedValue) = 0 Then
                If CDbl(rbl_recordar.SelectedValue) = 1 Then
                    If CDbl(rbl_recordar.SelectedValue) = 0 Then  '0 es no, 1 si

                        lstr_idUsuario = ""
                        obj_documentoComentario.a_int_relevante = 1
                        obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual

                        obj_documentoComentario.a_dat_fechaRecordar_fh = #1/1/1900#
                        obj_documentoComentario.a_bol_recordar = True
                        obj_documentoComentario.a_bol_cerrada = True
                        obj_documentoComentario.a_bol_active = True
                        obj_documentoComentario.f_strActivar(Nothing)


                        obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado

                        obj_documentoComentario.a_int_id_usuario = 0

                        If obj_documentoComentario.a_int_id_documentoComentario = 0 Then
                            obj_documentoComentario.a_int_id_documentoComentario = 0
                        Else
                            obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                        End If

                        If Request.QueryString("id") = "" Then
                            lstr_respuesta = obj_documentoComentario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                        Else
                            lstr_respuesta = obj_documentoComentario.f_strActualizar(Nothing)
                        End If


                        If lstr_respuesta <> "" Then
                            Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_respuesta)
                        End If

                    Else
                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If

                Else

                    lstr_idUsuario = ""
                    obj_documentoComentario.a_int_relevante = 1
                    obj_documentoComentario.a_bol_active = True
                    obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual

                    obj_documentoComentario.a_bol_recordar = False
                    obj_documentoComentario.a_bol_cerrada = True
                    obj_documentoComentario.a_bol_active = True
                    obj_documentoComentario.f_strActivar(Nothing)

                    obj_documentoComentario.a_dat_fechaRecordar_fh = #1/1/1900#

                    obj_documentoComentario.a_int_id_usuario = 0

                    If obj_documentoComentario.a_int_id_documentoComentario = 0 Then
                        obj_documentoComentario.a_int_id_documentoComentario = 0
                    Else
                        obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                    End If

                    obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                    obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado

                    If Request.QueryString("id") = "" Then
                        lstr_respuesta = obj_documentoComentario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                    Else
                        lstr_respuesta = obj_documentoComentario.f_strActualizar(Nothing)
                    End If


                    If lstr_respuesta <> "" Then
                        Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_respuesta)
                    End If

                End If

            Else 'recordatorio usuarios

                If (fec_fecha_recordatorio.FechaSeleccionada <> Nothing Or (grd_tecnicos.Rows.Count = 0)) AndAlso (CDbl(rbl_recordar.SelectedValue) = 1 And lbol_recordar = True) Then
                    'modificar / insertar recordatorio a usuarios
                    If grd_tecnicos.Rows.Count <> 0 Then


                        If grd_tecnicos.Rows.Count <> 0 And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> #1/1/1900# Then

                            If lstr_idUsuario <> "-1" Then

                                Dim lint_comentario_existente As Integer = 0

                                For a_arraylist_idUsuario = 0 To grd_tecnicos.Rows.Count - 1

                                    If CDbl(lstr_idUsuario) > 0 Then
                                        'valida comentario existente
                                        lint_comentario_existente = f_int_comentarioExistente(ldtt_comentarios, a_dtt_tecnicos.Rows(a_arraylist_idUsuario)("id"))

                                        'actualizar o insertar
                                        If lint_comentario_existente = 0 Then
                                            obj_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(web.f_int_usuarioActual)
                                        Else
                                            obj_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(lint_comentario_existente, web.f_int_usuarioActual)
                                        End If

                                        obj_documentoComentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual
                                        obj_documentoComentario.a_int_relevante = 1
                                        obj_documentoComentario.a_str_documentoComentario = txt_documentoComentario.Text
                                        obj_documentoComentario.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text

                                        If bus_documento.ValorSeleccionado <> -1 Then
                                            obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado
                                        End If

                                        If bus_contacto.ValorSeleccionado <> -1 Then
                                            obj_documentoComentario.a_int_id_contacto = bus_contacto.ValorSeleccionado
                                        End If

                                        obj_documentoComentario.a_int_id_tarea = obj_documentoComentario.a_int_id_tarea
                                        obj_documentoComentario.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada
                                        obj_documentoComentario.a_int_id_documento = bus_documento.ValorSeleccionado

                                        obj_documentoComentario.a_bol_recordar = False
                                        obj_documentoComentario.a_bol_cerrada = False
                                        obj_documentoComentario.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada
                                        obj_documentoComentario.a_int_id_usuario = Integer.Parse(CStr(a_dtt_tecnicos.Rows(a_arraylist_idUsuario)("id")))

                                        If obj_documentoComentario.a_int_id_documentoComentario = 0 Then
                                            obj_documentoComentario.a_int_id_documentoComentario = 0
                                        Else
                                            obj_documentoComentario.a_int_id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                                        End If

                                        lstr_respuesta = obj_documentoComentario.f_strActualizar(Nothing)


                                        lint_contador = lint_contador + 1

                                        If lstr_respuesta <> "" Then
                                            Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_respuesta)
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                        End If
                    Else
                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If
                End If

            End If
        End If

        If lbl_mensaje.Text = "" Then

            If lstr_respuesta = "" Then
                If Request.QueryString("nx") <> "" Then
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" + System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) + "()');window.close()", False)
                Else
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

                End If
            End If

            lbl_mensaje.Attributes("style") = "display:none"
            s_actualizarValores()
        Else
            lbl_mensaje.Attributes("style") = "display:"
        End If

    End Sub
    ''' <summary>
    ''' Moves every active row of the selected comment's thread to the top of the sort order by
    ''' setting fechaOrden to now. It runs only when lbl_mensaje is empty, so a save that stopped on
    ''' a message leaves ordering untouched.
    ''' </summary>
    Public Sub s_actualizarValores()
        If lbl_mensaje.Text = "" Then
            Dim lbol_recordar As Boolean = Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)
            Dim ldtt_comentarios As DataTable = New DataTable
            Dim lstr_idComentario As String
            Dim lobj_documentoComentario As New capadatos.samm_datos.doc_documentoComentario(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            Dim dt_hilo_del_comentario2 As New DataTable
            ' Resolves the thread root: a reply's parent id, or the selected id itself when it is
            ' a root.
            If lobj_documentoComentario.a_int_id_documentoComentario <> 0 Then
                lstr_idComentario = lobj_documentoComentario.a_int_id_documentoComentario
            Else
                lstr_idComentario = a_int_idRegistroSeleccionado
            End If
            ' Only an active root row matches (id_documentoComentario = 0). If the selection
            ' points to a reply whose root is inactive, nothing is updated.
            Dim dt_hilo_del_comentario As DataTable = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id=" & lstr_idComentario & " and id_documentoComentario = 0", "id_documentoComentario asc ,doc_documento_fecha_fh desc", "", web.f_str_empresaActual)
            For Each comentario As DataRow In dt_hilo_del_comentario.Rows


                ' Fetches the root and its direct replies. The CASE alias gives every row its root
                ' id, while ids_documentocomentario keeps the raw parent value so the loop can
                ' tell the root (0) from replies.
                ldtt_comentarios = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and (id = " & comentario("id") & " or id_documentocomentario = " & comentario("id") & ") ", "  id_documentoComentario asc ,doc_documento_fecha_fh desc", "id as id,documentoComentario as doc_documentocomentario_documentocomentario,comentario as doc_documentocomentario_comentario,fechaCreacion as doc_documento_fecha_fh,seg_usuario_creo_nombre  as seg_usuario_nombre, Case when id_documentocomentario =0 then id else id_documentocomentario end as id_documentocomentario,id_usuario,cerrada,recordar,fechaRecordar_fh,fechaOrden,id_documentoComentario as ids_documentocomentario", web.f_str_empresaActual)

                ' Example: root 12 with replies 30 and 31 leads to three saves, each setting
                ' fechaOrden to now. The first save that returns a message ends the loop, leaving
                ' later rows unstamped.
                For Each row As DataRow In ldtt_comentarios.Rows
                    If row("ids_documentocomentario") = 0 Then
                        Dim valor As String = row("id")
                        Dim objNumeroDocumentoActualizar As New capadatos.samm_datos.doc_documentoComentario(CInt(valor), web.f_int_usuarioActual)

                        'actualizar el comentario 
                        objNumeroDocumentoActualizar.a_dat_fechaOrden = Date.Now
                        If objNumeroDocumentoActualizar.f_strActualizar(Nothing) <> "" Then
                            Exit For
                        End If
                    Else
                        If row("ids_documentocomentario") > 0 Then
                            Dim valor As String = row("id")
                            Dim objNumeroDocumentoActualizar As New capadatos.samm_datos.doc_documentoComentario(CInt(valor), web.f_int_usuarioActual)

                            'actualizar el comentario 
                            objNumeroDocumentoActualizar.a_dat_fechaOrden = Date.Now
                            If objNumeroDocumentoActualizar.f_strActualizar(Nothing) <> "" Then
                                Exit For
                            End If
                        End If
                    End If

                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' The base class applies its state first, then this override restyles the fields. The topic
    ''' box is set read-only and the original comment is locked in every state, while the reply box
    ''' gets the editable style only for a new record.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Registro_Nuevo Then
            txt_comentarioRespuesta.CssClass = "txt_formulario"

        End If
        txt_documentoComentario_responder.CssClass = "txt_formulario_blo"
        txt_documentoComentario_respuesta.CssClass = "txt_formulario"
        txt_documentoComentario.CssClass = "txt_formulario_blo"
        txt_documentoComentario.ReadOnly = "true"
        txt_documentoComentario_responder.a_bol_deshabilitar = True
        ' This runs after s_validarEditar in Page_Load, so the save button ends up visible even
        ' where the permission check hid it. The Enabled value from that check is left as set.
        imbGuardar.Visible = True

    End Sub


    ''' <summary>
    ''' Función para La edición del registro 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_validarEditar()
        ' With "d", the document picker is locked to that id and shows documento_numero. Saving
        ' then needs the "crear" permission on doc_documentoComentario_<type>; for a document of
        ' type 3 the key is "doc_documentoComentario_3".
        If Request.QueryString("d") <> "" Then
            bus_documento.a_str_filtros = "id=" & Request.QueryString("d")
            bus_documento.a_str_campo = "documento_numero"
            bus_documento.ValorSeleccionado = CInt(Request.QueryString("d"))
            bus_documento.a_bln_obligatorio = True
            Dim objSeguridad As Seguridad = New Seguridad
            objSeguridad.s_setPermisos(web.f_str_rolActual)
            Dim obj_documentoComentario2 As capadatos.samm_datos.doc_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(CInt(Request.QueryString("d")), -1)
            Dim Objdocumento As New capadatos.samm_datos.doc_documento(obj_documentoComentario2.a_int_id_documento, -1)
            imbGuardar.Enabled = objSeguridad.f_bln_tienePermiso("doc_documentoComentario_" & Objdocumento.a_int_id_tipodocumento, "crear")
            imbGuardar.Visible = imbGuardar.Enabled
        End If
        ' With "id", the picker is locked to the edited comment's document, and saving needs the
        ' "editar" permission on the same key pattern. If both query values are present, this
        ' block runs last, so its settings win.
        If Request.QueryString("id") <> "" Then
            Dim obj_documentoComentario2 As capadatos.samm_datos.doc_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(CInt(Request.QueryString("id")), -1)
            bus_documento.a_str_filtros = "id=" & obj_documentoComentario2.a_int_id_documento
            bus_documento.a_str_campo = "documento_numero"
            bus_documento.ValorSeleccionado = obj_documentoComentario2.a_int_id_documento
            bus_documento.a_bln_obligatorio = True
            Dim objSeguridad As Seguridad = New Seguridad
            objSeguridad.s_setPermisos(web.f_str_rolActual)
            Dim Objdocumento As New capadatos.samm_datos.doc_documento(obj_documentoComentario2.a_int_id_documento, -1)
            imbGuardar.Enabled = objSeguridad.f_bln_tienePermiso("doc_documentoComentario_" & Objdocumento.a_int_id_tipodocumento, "editar")
            imbGuardar.Visible = imbGuardar.Enabled
            ' The edit permission is also published to the base class through a_bln_puedeEditar.
            a_bln_puedeEditar = imbGuardar.Enabled
            obj_documentoComentario2 = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Carga los datos del registro a editar en el formulario.
    ''' </summary>
    ''' <param name="p_int_idRegistro">identificador del registro a editar</param>
    ''' <remarks></remarks>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' Binds only on the first request and only for a positive id, so later postbacks keep
        ' whatever the user typed.
        If Me.IsPostBack = False Then
            If p_int_idRegistro > 0 Then
                Dim obj_documentoComentario As New capadatos.samm_datos.doc_documentoComentario(p_int_idRegistro, web.f_int_usuarioActual)

                a_int_idRegistroSeleccionado = p_int_idRegistro
                ' The root id is remembered only for replies; for a root comment the ViewState
                ' value stays 0. s_guardarRespuesta uses it to choose the parent of the new reply.
                If obj_documentoComentario.a_int_id_documentoComentario > 0 Then
                    Me.id_documentoComentario = obj_documentoComentario.a_int_id_documentoComentario
                End If

                'resuelve permisos de escritura
                a_str_uid = obj_documentoComentario.f_str_getUid

                ' Editability is decided from the record's uid. When it is false, auxiliary data
                ' is bound through f_str_enlazarAuxiliares.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documentoComentario")

                ' The contact picker is refiltered to the client of this comment's own document
                ' and preselected when the comment has a contact. It is then bound again.
                bus_contacto.a_str_filtros = "id_tercero=" + CStr(New capadatos.samm_datos.doc_documento(obj_documentoComentario.a_int_id_documento, -1).a_int_id_tercero_cliente) + " and accesoActivo = 1"

                If obj_documentoComentario.a_int_id_contacto > 0 Then
                    bus_contacto.ValorSeleccionado = obj_documentoComentario.a_int_id_contacto
                End If
                bus_contacto.s_enlazar()


                If Not m_bol_registroEditable Then
                    obj_documentoComentario.f_str_enlazarAuxiliares()
                End If
                bus_documento.a_str_filtros = "id=" & obj_documentoComentario.a_int_id_documento
                bus_documento.a_str_campo = "documento_numero"
                bus_documento.ValorSeleccionado = obj_documentoComentario.a_int_id_documento
                bus_documento.s_enlazar()
                txt_documentoComentario.Text = obj_documentoComentario.a_str_documentoComentario
                txt_documentoComentario_codigo.Text = obj_documentoComentario.a_str_documentoComentario_codigo
                ' The comment being answered is shown in the locked responder box. The reply
                ' itself is typed into txt_comentarioRespuesta.
                txt_documentoComentario_responder.Texto = obj_documentoComentario.a_str_comentario
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each comma-separated user id, finds that user's first row in p_dtt and takes its thread
    ''' root: the row's own id if it is a root, otherwise its parent. A later user overwrites an
    ''' earlier match.
    ''' </summary>
    Private Function f_int_comentarioActual(ByVal p_dtt As DataTable, ByVal p_str_usuariosNuevos As String) As Integer
        Dim lint_id As Integer = 0
        Dim ldtt_comentarios As New DataView(p_dtt)


        ldtt_comentarios.RowStateFilter = DataViewRowState.CurrentRows
        For Each usuario As String In p_str_usuariosNuevos.Split(CChar(","))
            If usuario <> "" Then
                ' id_usuario is compared as a quoted value. Example: for "5,8", if user 8's row
                ' has parent 12, the result is 12.
                ldtt_comentarios.RowFilter = "id_usuario='" & usuario & "'"
                If ldtt_comentarios.ToTable.Rows.Count > 0 Then
                    If CInt(ldtt_comentarios.ToTable.Rows(0)("id_documentoComentario")) = 0 Then
                        lint_id = CInt(ldtt_comentarios.ToTable.Rows(0)("id"))
                    Else
                        lint_id = CInt(ldtt_comentarios.ToTable.Rows(0)("id_documentoComentario"))
                    End If

                End If
            End If
        Next
        ldtt_comentarios = Nothing


        'si no tiene, se evalua que el comentario del cual se responde no este cerrado
        Dim ldtt_respuestas As DataTable = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("id=" & lint_id.ToString, "", "", web.f_str_empresaActual)

        If ldtt_respuestas.Rows.Count = 0 Then
            lint_id = 0

        End If
        Return lint_id
    End Function

    ''' <summary>
    ''' Returns the id of the table's first row, or 0 when the table has no rows.
    ''' </summary>
    Private Function f_int_comentarioExistente(ByVal p_dtt As DataTable, ByVal p_int_idUsuario As Integer) As Integer
        Dim lint_id As Integer = 0
        If p_dtt.Rows.Count > 0 Then
            lint_id = CInt(p_dtt.Rows(0)("id"))
        End If
        Return lint_id
    End Function

    ''' <summary>
    ''' Carga la lista de tecnicos asociados al comentario
    ''' cuando es edición y trae la fecha cuando es nuevo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_cargartecnicos(Optional ByVal p_bol_fecha As Boolean = False)
        ' Base filter for active, enabled users, which are offered in the dropdown and used to
        ' look up the preassigned user's display name.
        Dim lstr_filtroUsuarios As String = "Active=1 and habilitado=1"
        If a_bol_esproveedor Then
            lstr_filtroUsuarios += " and id in (select id_usuario from ter_contacto where active=1 and  id_tercero in (" & f_int_obtenercliente(web.f_int_usuarioActual) & "))"
        End If
        ' Each user's name is shown as the item text and their id is used as the value. The
        ' "-Seleccione-" item with value "0" is inserted at the top afterwards.
        Dim dtt_usuarios As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios(lstr_filtroUsuarios, "nombre", "  usuario+'-'+ cast(id as varchar(max)) as usuario,id,nombre", web.f_str_empresaActual)
        drp_tecnicos.DataSource = dtt_usuarios
        drp_tecnicos.DataTextField = "nombre"
        drp_tecnicos.DataValueField = "id"
        drp_tecnicos.DataBind()
        drp_tecnicos.Items.Insert(0, New ListItem("-Seleccione-", "0"))
        ' The reminder table is recreated empty with two string columns on each call. As a result,
        ' the block below always runs and preloads one user.
        a_dtt_tecnicos = New DataTable
        a_dtt_tecnicos.Columns.Add("tecnico")
        a_dtt_tecnicos.Columns.Add("id")
        If a_dtt_tecnicos.Rows.Count = 0 Or p_bol_fecha Then
            Dim ldt_fecha As Date = Now.ToString("dd/MM/yyyy 00:00")
            Dim lstr_filtroContratoDetalleVisita As String = IIf(Request.QueryString("d") <> Nothing, IIf(Request.QueryString("id") <> Nothing, "and [id_documento.ot]= " & Val(Request.QueryString("d")) & "and id=" & Val(Request.QueryString("id")), "and [id_documento.ot]= " & Val(Request.QueryString("d"))), "")
            lstr_filtroContratoDetalleVisita += IIf(Request.QueryString("id") <> Nothing, "and id=" & Val(Request.QueryString("id")), "")

            Dim dtt_contratoDetalleVisita As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones(" desde_fh >=" + capadatos.samm_datos.Idae.f_str_fechaBD_hora(ldt_fecha) + " and desde_fh<" + capadatos.samm_datos.Idae.f_str_fechaBD_hora(ldt_fecha.AddDays(1)) + "  and id_tipoprogramacion in (3) and active=1 " & lstr_filtroContratoDetalleVisita, "", "seg_usuario_nombre as nombre ,id_usuario as id,seg_usuario_usuario as usuario", "")
            Dim l_int_usuario As Integer = web.f_int_usuarioActual

            Dim obj_documentoComentario As capadatos.samm_datos.doc_documentoComentario
            Dim user_id As String = ""
            ' The comment is looked up through "d", or through "id" when "d" is absent. One of
            ' them must be present and numeric, because Integer.Parse fails on an empty string.
            If Request.QueryString("d") <> Nothing Then
                user_id = Request.QueryString("d")
            Else
                If Request.QueryString("id") <> Nothing Then
                    user_id = Request.QueryString("id")
                End If
            End If
            obj_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(Integer.Parse(user_id), web.f_int_usuarioActual)
            Dim lobj_doccomentario As New capadatos.samm_datos.doc_documentoComentario(obj_documentoComentario.a_int_id_documento, web.f_int_usuarioActual)

            Dim lobj_usuario As capadatos.samm_datos.seg_usuario = Nothing
            Dim lobj_usuario_creacion As capadatos.samm_datos.doc_documentoComentario = Nothing
            ' When editing, the comment's assigned user is preloaded, or the current user when the
            ' comment has none.
            If Request.QueryString("id") <> Nothing Then
                lobj_usuario_creacion = New capadatos.samm_datos.doc_documentoComentario(Request.QueryString("id"), web.f_int_usuarioActual)
                If lobj_usuario_creacion.a_int_id_usuario > 0 Then
                    lobj_usuario = New capadatos.samm_datos.seg_usuario(lobj_usuario_creacion.a_int_id_usuario, -1)
                Else
                    lobj_usuario = New capadatos.samm_datos.seg_usuario(l_int_usuario, -1)
                End If

                ' The preloaded user must appear in the active, enabled user list. Otherwise
                ' dtv_usuariosAsignados(0) has no row and indexing it throws.
                Dim dtv_usuariosAsignados As New DataView(dtt_usuarios, "id=" & lobj_usuario.a_int_id, "", DataViewRowState.CurrentRows)

                a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("tecnico") = dtv_usuariosAsignados(0)("nombre")
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id") = lobj_usuario.a_int_id
            ElseIf Request.QueryString("d") <> Nothing Then
                Dim lobj_usuario_creacions As capadatos.samm_datos.doc_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(Integer.Parse(Request.QueryString("d")), web.f_int_usuarioActual)
                lobj_usuario = New capadatos.samm_datos.seg_usuario(lobj_usuario_creacions.a_int_id_usuarioOriginal, -1)

                Dim dtv_usuariosAsignados As New DataView(dtt_usuarios, "id=" & lobj_usuario.a_int_id, "", DataViewRowState.CurrentRows)

                a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("tecnico") = dtv_usuariosAsignados(0)("nombre")
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id") = lobj_usuario.a_int_id

            End If

        End If
        s_cargargrillatecnicos()


    End Sub

    ''' <summary>
    ''' The grid always mirrors a_dtt_tecnicos. The save routines count its rows through
    ''' grd_tecnicos.Rows.Count, so it must be rebound after every change to the table.
    ''' </summary>
    Private Sub s_cargargrillatecnicos()
        grd_tecnicos.DataSource = a_dtt_tecnicos
        grd_tecnicos.DataBind()
    End Sub

    ''' <summary>
    ''' verifica recordatorios sin finalizar
    ''' </summary>
    ''' <param name="p_int_comentario">Identificador del comentario que se va a responder o bien al cual esta respondiendo</param>
    ''' <returns>booleano que indica si existe o no el recordatorio</returns>
    ''' <remarks></remarks>
    Private Function f_bol_verificarExistenciaRecordatorios(ByVal p_int_comentario As Integer) As Boolean
        ' Checks whether the selected comment's thread still has an open reminder for someone
        ' else. The result decides whether rbl_recordar_SelectedIndexChanged offers the finalize
        ' checkbox.
        Dim lbol_return As Boolean = False
        Dim lint_idcomentario As Integer
        Dim odoccomentario As New capadatos.samm_datos.doc_documentoComentario(p_int_comentario, web.f_int_usuarioActual)

        'si el comentario tiene respuesta se obtiene el id del comentario principal
        If odoccomentario.a_int_id_documentoComentario > 0 Then
            lint_idcomentario = odoccomentario.a_int_id_documentoComentario
        Else
            lint_idcomentario = odoccomentario.a_int_id
        End If

        ' Matches active, unclosed rows that are the root or its direct replies and are assigned
        ' to a user other than the current one. Example: root 12 with an open reply for user 7,
        ' viewed by user 3, returns True.
        Dim ldtt_consulta As DataTable = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active=1 and (id=" & lint_idcomentario & " or id_documentoComentario=" & lint_idcomentario & " )and cerrada=0 and id_usuario <> " & web.f_int_usuarioActual & " ", "", "id,active,id_documentoComentario", web.f_str_empresaActual)
        If ldtt_consulta.Rows.Count > 0 Then
            lbol_return = True
        End If


        Return lbol_return
    End Function

    ''' <summary>
    ''' Toggles the field help balloons on the server side. The change applies from the next render.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Private Sub establecerToolTipAyuda()
        ' Each help text is placed inside a single-quoted JavaScript argument. Click and focus
        ' show the balloon, while blur and keypress hide the tbl_bocadillo element.
        txt_documentoComentario.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documentocomentario_documentocomentario & "')"
        txt_documentoComentario.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documentocomentario_documentocomentario & "')"
        txt_documentoComentario.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documentoComentario.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_documentoComentario_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documentocomentario_documentocomentario_codigo & "')"
        txt_documentoComentario_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documentocomentario_documentocomentario_codigo & "')"
        txt_documentoComentario_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documentoComentario_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_documentoComentario_responder.TextoBocadillo = Resources.res_campoAyuda.doc_documentocomentario_comentario

        rbl_recordar.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documentocomentario_recordar & "');"
        ' While the mouse is over the radio list, the document mousedown handler is cleared so the
        ' balloon is not hidden by clicking the options. It is restored on mouse out.
        rbl_recordar.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_recordar.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        bus_documento.textoBocadillo = Resources.res_campoAyuda.doc_documentocomentario_id_documento
    End Sub

    Private Sub quitarToolTipAyuda()
        txt_documentoComentario.Attributes.Item("onclick") = ""
        txt_documentoComentario.Attributes.Item("onfocus") = ""
        txt_documentoComentario.Attributes.Item("onblur") = ""
        txt_documentoComentario.Attributes.Item("onkeypress") = ""

        txt_documentoComentario_codigo.Attributes.Item("onclick") = ""
        txt_documentoComentario_codigo.Attributes.Item("onfocus") = ""
        txt_documentoComentario_codigo.Attributes.Item("onblur") = ""
        txt_documentoComentario_codigo.Attributes.Item("onkeypress") = ""

        txt_documentoComentario_responder.TextoBocadillo = ""

        ' Every handler set by establecerToolTipAyuda is cleared, plus onclick on the radio list,
        ' which that routine never sets.
        rbl_recordar.Attributes.Item("onclick") = ""
        rbl_recordar.Attributes.Item("onfocus") = ""
        rbl_recordar.Attributes.Item("onmouseover") = ""
        rbl_recordar.Attributes.Item("onmouseout") = ""

        bus_documento.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Se valida si un comentario tiene pertenece como 0
    ''' Si tiene pertenece en 0, se actualiza en 1.
    ''' </summary>
    ''' <param name="p_int_idComentario">Identificador del comentario a validar</param>
    ''' <remarks></remarks>
    Public Sub s_verificaComentario(ByVal p_int_idComentario As Integer)
        ' Only root comments (parent 0) are reloaded and saved back through f_strActualizar. No
        ' property is assigned here before the save, and the returned status is not checked.
        Dim objComentario As New capadatos.samm_datos.doc_documentoComentario(p_int_idComentario, web.f_int_usuarioActual)
        If objComentario.a_int_id_documentoComentario = 0 Then
            objComentario.f_strActualizar(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns the tercero of the user's first contact row, or 0 when the user is no contact. That
    ''' value narrows user lists for providers.
    ''' </summary>
    Private Function f_int_obtenercliente(p_int_usuario As Integer) As Integer
        Dim lint_idTercero As Integer = 0
        Dim t As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("id_usuario=" & p_int_usuario, "", "id_tercero", "")
        If t.Rows.Count > 0 Then
            lint_idTercero = CInt(t.Rows(0)("id_tercero"))
        End If
        Return lint_idTercero
    End Function

    ''' <summary>
    ''' Closes the comment stored in id_registroSelect only when it is assigned to the current user
    ''' and still open. id_registroSelect must be set first, which s_guardarRespuesta does at its
    ''' start.
    ''' </summary>
    Private Sub s_finzalizarRespuesta()
        Dim l_obj_comentario As New capadatos.samm_datos.doc_documentoComentario(Me.id_registroSelect, web.f_int_usuarioActual)
        If web.f_int_usuarioActual = l_obj_comentario.a_int_id_usuario Then
            If Not l_obj_comentario.a_bol_cerrada Then
                l_obj_comentario.a_bol_cerrada = True
                l_obj_comentario.f_strActualizar(Nothing)
            End If
        End If
    End Sub

End Class
End Namespace
