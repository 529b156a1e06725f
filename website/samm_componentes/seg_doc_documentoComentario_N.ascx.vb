' Drives a form for writing a comment on a document and optionally turning it into a reminder for
' chosen users on a chosen date. The query string sets the mode: "d" gives the document for a new
' comment, "id" an existing comment to edit, and "nx" names the opener's search function to call
' once this window closes. Page_Load builds the comment service and, on the first request, fills
' labels, the user dropdown and the stored comment. On every request s_validarEditar fixes the
' document lookup and gates the save button by role permission. The chosen users live in
' a_dtt_tecnicos in ViewState; the dropdown, the grid's delete command and the save paths all read
' and change it.
Imports samm_logica
Imports website.samm_web.web
Imports website.samm_web
Imports website.samm_controles
Imports website.Resources
Imports capadatos
Imports capadatos.samm_datos
Imports samcore
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Data.Common
Imports System.Linq
Imports System.Collections.Generic
Namespace samm_componentes
Partial Class controles_seg_doc_documentoComentario_N
    Inherits formularioASCX


#Region "métodos automáticos"

    ''' <summary>
    ''' Whether the signed-in user is a supplier contact. It is kept in ViewState because Page_Load
    ''' computes it only on the first request, while later postbacks still read it to narrow the
    ''' user lists. It reads as False until Page_Load sets it, since a missing ViewState entry
    ''' converts to False.
    ''' </summary>
    Private Property a_bol_esproveedor() As Boolean
        Get
            Return CType(ViewState("a_bol_esproveedor"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_esproveedor") = value
        End Set
    End Property

    ''' <summary>
    ''' Users chosen to receive the reminder: a column "tecnico" for the shown name and an untyped
    ''' "id" column, so id filters compare quoted strings. It is kept in ViewState so additions and
    ''' deletions survive postbacks. It stays Nothing until s_cargartecnicos creates it, and that
    ''' happens only when the company uses reminders.
    ''' </summary>
    Private Property a_dtt_tecnicos() As DataTable
        Get
            Return CType(ViewState("a_dtt_tecnicos"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_tecnicos") = value
        End Set
    End Property


#End Region

#Region "variables"
    ''' <summary>
    ''' Set by s_enlazar from the application's editability check for the loaded record. It decides
    ''' whether auxiliary display texts are loaded and whether the form opens in the insert state or
    ''' the read-only state. It is a plain field, so it only holds for the request that set it.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' Set in s_validarEditar when an existing comment is opened through the "id" query key.
    ''' </summary>
    Dim m_bol_edicion As Boolean = False
    ''' <summary>
    ''' Comment service for the current user and company. It is rebuilt on every Page_Load because
    ''' page fields do not persist between requests. s_guardarFormulario uses it to create new
    ''' comments.
    ''' </summary>
    Private m_i_comentario As IComentario
#End Region

#Region "eventos"

    ''' <summary>
    ''' Runs in a fixed order. The comment service comes first, because the Guardar click is handled
    ''' after Load and needs it. Then, on the first request only, come the supplier flag and all
    ''' control setup. Last comes s_validarEditar on every request, so the document lookup and the
    ''' save button's permission are applied again on postbacks. On the first request
    ''' s_validarEditar therefore runs twice: once inside s_inicializarControles and once here.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        m_i_comentario = FabricaComentario.f_str_crearComentario(f_int_usuarioActual(), f_str_empresaActual())
        If Not IsPostBack Then
            ' A positive authenticated supplier id marks a supplier user; the flag is computed
            ' once and kept in ViewState.
            a_bol_esproveedor = f_int_proveedorAutenticado() > 0
            s_inicializarControles()
        End If
        ' This runs before the click handlers. With an "id" key, the Recordar choice and reminder
        ' date set here are therefore the values the save path reads.
        s_validarEditar()



    End Sub

    ''' <summary>
    ''' Saves only in the insert state, which s_enlazar also uses for editable existing comments.
    ''' After saving, the parent is told to refresh with the "guardarRegistro" command and an empty
    ''' argument. In the search state nothing is saved, and the filter from f_str_obtenerFiltro is
    ''' passed instead. In the read-only edit state the click does nothing. If saving throws, the
    ''' refresh event is not raised.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.Inserta Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busca Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Adds or removes the client-side help bubbles on the inputs to match the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Protected Sub rbl_recordar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_recordar.SelectedIndexChanged
        controlesRecordar()
    End Sub
    ''' <summary>
    ''' Shows the rows that match the Recordar choice. With "1" the date and user rows appear, the
    ''' date defaults to the configured current date and becomes required, and the follow-up option
    ''' row is hidden. Any other non-empty value shows the option row and hides the date row, the
    ''' user row and the message, and the date is no longer required. An empty choice changes
    ''' nothing.
    ''' </summary>
    Public Sub controlesRecordar()
        If rbl_recordar.SelectedValue IsNot Nothing AndAlso Not rbl_recordar.SelectedValue = "" Then
            ' SelectedValue is a string compared with a number, so VB converts it before
            ' comparing; "1" matches and "0" falls to the else branch.
            If rbl_recordar.SelectedValue = 1 Then
                fec_fecha_recordatorio.FechaSeleccionada = f_dta_fechaConfigurada()
                tr_fechaRecordar.Attributes("style") = "display:"
                tr_usuario.Attributes("style") = "display:"
                tr_opcionRecordar.Attributes("style") = "display:none"
                fec_fecha_recordatorio.a_bln_obligatorio = True
            Else
                tr_opcionRecordar.Attributes("style") = "display:"
                ' Resetting the follow-up option to "0" makes the default for Recordar "0" an open
                ' comment with no assigned user, which is how s_guardarFormulario treats that
                ' option.
                rbl_opcionRecordar.SelectedValue = 0

                tr_fechaRecordar.Attributes("style") = "display:none"
                tr_usuario.Attributes("style") = "display:none"
                lbl_mensaje.Attributes("style") = "display:none"

                fec_fecha_recordatorio.a_bln_obligatorio = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the picked user to a_dtt_tecnicos and rebinds the grid. "0" is the "-Seleccione-" entry
    ''' that s_cargartecnicos puts at the top, so picking it adds nothing. A user already in the
    ''' table is skipped: picking id 42 twice leaves one row with id "42".
    ''' </summary>
    Protected Sub drp_tecnicos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_tecnicos.SelectedIndexChanged

        If Not drp_tecnicos.SelectedValue = "0" Then
            ' The id column holds strings, so the value is compared inside quotes.
            Dim ldr_identificador As DataRow() = a_dtt_tecnicos.Select("id=" & "'" & drp_tecnicos.SelectedValue & "'")

            If ldr_identificador.Length = 0 Then
                a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
                ' The new row is the last one, so it is filled through index Rows.Count - 1.
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("tecnico") = drp_tecnicos.SelectedItem.Text
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id") = drp_tecnicos.SelectedValue

                s_cargargrillatecnicos()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles the grid's delete command. The row's id arrives as the command argument, the
    ''' matching row is removed from a_dtt_tecnicos, and the grid is rebound. The add handler keeps
    ''' ids unique, so a single matching row is expected and only the first match is removed.
    ''' </summary>
    Protected Sub grd_tecnicos_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_tecnicos.RowCommand
        If e.CommandName = "eliminar" Then
            Dim drw() As DataRow = a_dtt_tecnicos.Select("id='" & e.CommandArgument & "'")
            a_dtt_tecnicos.Rows.Remove(drw(0))
            s_cargargrillatecnicos()
        End If
    End Sub

#End Region

#Region "métodos"

    ''' <summary>
    ''' Prepares the form on the first request. It loads labels from the resource files, hides the
    ''' reminder rows, makes Recordar post back on change, and limits the contact lookup to the
    ''' client of the document in "d". When the company does not use reminders, Recordar is locked
    ''' to "0" and the user list is never built. With an "id" key, s_validarEditar and s_enlazar
    ''' then load the stored comment. Finally the date control is set to accept only dates from
    ''' tomorrow on, and the grid is bound.
    ''' </summary>
    Public Sub s_inicializarControles()
        'etiquetas
        lbl_documentoComentario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_documentocomentario")
        lbl_documentoComentario_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_documentocomentario_codigo")
        lbl_comentario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario")
        lbl_recordar.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_recordar")
        lbl_id_documento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_id_documento")
        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_contacto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto")
        bus_contacto.s_enlazar()
        lbl_id_usuario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_usuario_id_usuario")
        lbl_fecha_recordatorio.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_fecha_ff")
        lbl_id_usuario.Visible = True
        lbl_fecha_recordatorio.Visible = True


        ' All reminder rows start hidden. controlesRecordar, s_validarEditar or s_enlazar show
        ' them again according to the Recordar choice.
        tr_opcionRecordar.Attributes("style") = "display:none"
        tr_fechaRecordar.Attributes("style") = "display:none"
        tr_usuario.Attributes("style") = "display:none"

        ' Recordar posts back so that rbl_recordar_SelectedIndexChanged can switch the visible
        ' rows on the server.
        rbl_recordar.AutoPostBack = True

        ' Company setting, read here and again on every save; False turns reminder selection off
        ' entirely.
        Dim lbl_usarRecordatorios As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(f_str_empresaActual)
        If lbl_usarRecordatorios = False Then
            ' Recordar is fixed at "0" and disabled, so saves follow the no-reminder branch.
            rbl_recordar.Enabled = False
            rbl_recordar.SelectedValue = "0"
        End If

        lbl_mensaje.Attributes("style") = "display:none"
        lbl_mensaje.Text = ""

        ' Only contacts with accesoActivo = 0 of the client of the document in "d" are offered
        ' here; s_enlazar switches to accesoActivo = 1 when a stored comment is loaded.
        ' s_cargartecnicos reuses this filter for non-supplier users, so it must be set before
        ' that call.
        bus_contacto.a_str_filtros = "id_tercero=" & New doc_documento(Request.QueryString("d"), -1).a_int_id_tercero_cliente & " and accesoActivo = 0"
        lbl_siguienteDocumento.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "siguienteDocumento")
        rbl_opcionRecordar.SelectedValue = 0

        If Not IsPostBack Then

            ' The user dropdown and a_dtt_tecnicos are built only when the company uses reminders.
            If lbl_usarRecordatorios Then
                s_cargartecnicos()
            End If

            tr_opcionRecordar.Attributes("style") = "display:none"
            tr_fechaRecordar.Attributes("style") = "display:none"
            tr_usuario.Attributes("style") = "display:none"

            If Not Request.QueryString("id") = "" Then
                Dim ldtt_UsuarioInicio As Integer
                ldtt_UsuarioInicio = New doc_documentoComentario(Request.QueryString("id"), f_int_usuarioActual()).a_int_id_usuario
            End If

            rbl_opcionRecordar.SelectedValue = 0

        End If

        ' Sets a_bln_puedeEditar and the document lookup before s_enlazar, which uses
        ' a_bln_puedeEditar to pick the form state.
        s_validarEditar()

        If Not Request.QueryString("id") = "" Then
            s_enlazar(Request.QueryString("id"))
        End If
        ' The date control's inner text boxes are found by their IDs "txt_hora" and "txt_fecha" so
        ' they can be given their client-side CSS classes.
        CType(fec_fecha_recordatorio.FindControl("txt_hora"), TextBox).CssClass = "txt_hora"
        CType(fec_fecha_recordatorio.FindControl("txt_fecha"), TextBox).CssClass = "txt_fecha"
        fec_fecha_recordatorio.a_str_mensaje = "</br>" + f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaRecordatorioMenor")
        ' Reminder dates must fall from tomorrow on: if the form opens on the 10th, the earliest
        ' valid value is the 11th at 00:00. The upper bound is a fixed far date, and range
        ' checking is switched on below.
        fec_fecha_recordatorio.m_dat_valorMinimo = Now.Date.AddDays(1)
        fec_fecha_recordatorio.m_dat_valorMaximo = New Date(3999, 1, 1)
        fec_fecha_recordatorio.a_bol_validarRango = True

        ' Binds the grid to a_dtt_tecnicos, which may already hold the user that s_cargartecnicos
        ' preselected.
        s_cargargrillatecnicos()

    End Sub

    ''' <summary>
    ''' Runs on every request and handles the two query keys in turn. With "d", the document lookup
    ''' is fixed to that document and made required. Guardar is then shown only if the role has
    ''' "crear" on the key built from the document type, for example "doc_documentoComentario_7" for
    ''' type 7. With "id", the stored comment's document is used instead, its reminder settings go
    ''' back into the form, and the same key is checked for "editar". When both keys are present,
    ''' this second check decides the button.
    ''' </summary>
    Public Sub s_validarEditar()

        If Not Request.QueryString("d") = "" Then

            'configurar control de busqueda de OTS
            bus_documento.a_str_filtros = "id=" & CInt(Request.QueryString("d"))
            bus_documento.a_str_campo = "documento_numero"
            ' The lookup is filtered to the document id alone, so it can only offer that document.
            bus_documento.ValorSeleccionado = Request.QueryString("d")
            bus_documento.a_bln_obligatorio = True

            'validar permisos de creación segun tipo de documento
            Dim lobj_seguridad As New Seguridad
            Dim ldoc_documento As doc_documento
            ' Loads the current role's permissions before f_bln_tienePermiso is asked.
            lobj_seguridad.s_setPermisos(f_str_rolActual)

            ldoc_documento = New doc_documento(Request.QueryString("d"), -1)

            imbGuardar.Enabled = lobj_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & ldoc_documento.a_int_id_tipodocumento, "crear")
            imbGuardar.Visible = imbGuardar.Enabled
        End If

        If Not Request.QueryString("id") = "" Then

            Dim ldoc_documentoComentario As doc_documentoComentario
            ldoc_documentoComentario = New doc_documentoComentario(Request.QueryString("id"), -1)

            'configurar control de busqueda de OTS
            bus_documento.a_str_filtros = "id=" & ldoc_documentoComentario.a_int_id_documento
            bus_documento.a_str_campo = "documento_numero"
            bus_documento.ValorSeleccionado = ldoc_documentoComentario.a_int_id_documento
            bus_documento.a_bln_obligatorio = True

            'validar permisos de creación segun tipo de documento
            Dim lobj_seguridad As New Seguridad
            Dim ldoc_documento As doc_documento
            lobj_seguridad.s_setPermisos(f_str_rolActual)

            ldoc_documento = New doc_documento(ldoc_documentoComentario.a_int_id_documento, -1)
            ' The reminder option depends on who the stored comment is assigned to. The current
            ' user's own reminder opens with Recordar "1", its stored date, and the date required.
            ' Any other assignment opens with Recordar "0" and the follow-up option row visible.
            If ldoc_documentoComentario.a_int_id_usuario = f_int_usuarioActual Then
                rbl_recordar.SelectedValue = 1
                tr_fechaRecordar.Attributes("style") = "display:"
                tr_usuario.Attributes("style") = "display:"
                tr_opcionRecordar.Attributes("style") = "display:none"
                fec_fecha_recordatorio.FechaSeleccionada = ldoc_documentoComentario.a_dat_fechaRecordar_fh
                fec_fecha_recordatorio.a_bln_obligatorio = True

            Else
                rbl_recordar.SelectedValue = 0

                tr_fechaRecordar.Attributes("style") = "display:none"
                tr_usuario.Attributes("style") = "display:none"

                tr_opcionRecordar.Attributes("style") = "display:true"
                ' Another user's reminder: its date stays hidden and unchecked (Guardar with Recordar 0 writes none).
                fec_fecha_recordatorio.FechaSeleccionada = Nothing
            End If
            m_bol_edicion = True
            imbGuardar.Enabled = lobj_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & ldoc_documento.a_int_id_tipodocumento, "editar")

            imbGuardar.Visible = imbGuardar.Enabled
            ' s_enlazar reads this to choose between the insert state, where Guardar saves, and
            ' the read-only edit state.
            a_bln_puedeEditar = imbGuardar.Enabled

            ldoc_documentoComentario = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Applies the base state change first, then restyles the inputs for the new state. Read-only
    ''' edit gets the "_blo" classes and insert gets the plain classes. Search gets "_bus", after
    ''' the inputs are cleared, because f_str_obtenerFiltro builds criteria from whatever they hold.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Edita Then
            s_ocultarControlesBusqueda()

            'aspecto normal de controles de entrada
            txt_documentoComentario.CssClass = "txt_formulario_blo"
            txt_documentoComentario_codigo.CssClass = "txt_formulario_blo"
            txt_comentario.CssClass = "txt_formulario_blo"
            rbl_recordar.CssClass = "rbl_blo"
            bus_documento.CssClass = "_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Busca Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            'aspecto búsqueda de controles de entrada
            txt_documentoComentario.CssClass = "txt_formulario_bus"
            txt_documentoComentario_codigo.CssClass = "txt_formulario_bus"
            txt_comentario.CssClass = "txt_formulario_bus"
            rbl_recordar.CssClass = "rbl_bus"
            bus_documento.CssClass = "_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Inserta Then

            s_ocultarControlesBusqueda()

            'aspecto inserción de controles de entrada
            txt_documentoComentario.CssClass = "txt_formulario"
            txt_documentoComentario_codigo.CssClass = "txt_formulario"
            txt_comentario.CssClass = "txt_formulario"
            rbl_recordar.CssClass = "rbl"
            bus_documento.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' Empties the inputs, the Recordar choice, the document lookup and the reminder date;
    ''' a_dtt_tecnicos and the follow-up option keep their values.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        'limpiar controles de formulario
        txt_documentoComentario.Text = ""
        txt_documentoComentario_codigo.Text = ""
        txt_comentario.Texto = ""
        rbl_recordar.SelectedValue = Nothing
        bus_documento.s_limpiar()
        fec_fecha_recordatorio.FechaSeleccionada = Nothing


    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Sends focus to txt_documentoComentario through its client id.
        SetFocus(txt_documentoComentario.ClientID)
    End Sub

    ''' <summary>
    ''' Fills the form from a stored comment, but only on the first request and only for a positive
    ''' id. The record is loaded only when Documento.f_bol_creadoporusuarioActual accepts it for the
    ''' current user. Otherwise the window closes at once, after calling back the opener when "nx"
    ''' is present. Loading a record sets the selected id, its uid, the editability flag, the
    ''' lookups, the text fields, the Recordar choice, the form state and the reminder date.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Int32)
        Dim ldoc_documentoComentario As doc_documentoComentario
        If Not IsPostBack AndAlso p_int_idRegistro > 0 Then

            If Documento.f_bol_creadoporusuarioActual(p_int_idRegistro, f_int_usuarioActual, f_str_empresaActual) Then

                ldoc_documentoComentario = New doc_documentoComentario(p_int_idRegistro, f_int_usuarioActual())
                a_int_idRegistroSeleccionado = p_int_idRegistro
                a_str_uid = ldoc_documentoComentario.f_str_getUid
                ' Editability is checked by the record's uid. A non-editable record gets its
                ' auxiliary texts loaded and opens read-only.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documentoComentario")
                bus_contacto.a_str_filtros = "id_tercero=" & New doc_documento(ldoc_documentoComentario.a_int_id_documento, -1).a_int_id_tercero_cliente & " and accesoActivo = 1"

                If ldoc_documentoComentario.a_int_id_contacto > 0 Then
                    bus_contacto.ValorSeleccionado = ldoc_documentoComentario.a_int_id_contacto
                End If
                bus_contacto.s_enlazar()
                If Not m_bol_registroEditable Then
                    ' Loads the display texts used below, such as a_str_documento_aux for the
                    ' document lookup.
                    ldoc_documentoComentario.f_str_enlazarAuxiliares()
                End If
                bus_documento.a_str_filtros = "id=" & ldoc_documentoComentario.a_int_id_documento
                bus_documento.a_str_campo = "documento_numero"
                bus_documento.ValorSeleccionado = ldoc_documentoComentario.a_int_id_documento
                bus_documento.s_enlazar()

                'aqui se llenan los campos con la informacion de la base de datos.
                txt_documentoComentario.Text = ldoc_documentoComentario.a_str_documentoComentario
                txt_documentoComentario_codigo.Text = ldoc_documentoComentario.a_str_documentoComentario_codigo
                txt_comentario.Texto = ldoc_documentoComentario.a_str_comentario
                ' Maps the stored flags to Recordar. recordar False with cerrada False is an open
                ' reminder: it selects "1" and shows the date and user rows. recordar False with
                ' cerrada True selects "0". recordar True with cerrada True selects "1" without
                ' showing the rows. recordar True with cerrada False keeps what s_validarEditar
                ' chose.
                If ldoc_documentoComentario.a_bol_recordar = False Then
                    If ldoc_documentoComentario.a_bol_cerrada = False Then
                        rbl_recordar.SelectedValue = "1"
                        tr_fechaRecordar.Attributes("style") = "display:"
                        tr_usuario.Attributes("style") = "display:"
                    Else
                        rbl_recordar.SelectedValue = "0"
                    End If
                Else
                    If ldoc_documentoComentario.a_bol_cerrada = True Then
                        rbl_recordar.SelectedValue = "1"
                    End If

                End If
                If a_enu_estadoFormulario = enu_estadoFormulario.Inserta Then
                    ldoc_documentoComentario.a_bol_cerrada = False
                End If

                ' An editable record shows the document lookup by its id with no fixed text; a
                ' read-only record shows the auxiliary document text loaded above.
                If m_bol_registroEditable Then
                    bus_documento.ValorSeleccionado = ldoc_documentoComentario.a_int_id_documento
                    bus_documento.a_str_texto = ""
                Else

                    bus_documento.a_str_texto = ldoc_documentoComentario.a_str_documento_aux
                End If

                ' Picks the form state. An editable record that the role may change opens in the
                ' insert state, because imbGuardar_Click saves only in that state. Every other
                ' case opens in the read-only edit state.
                If m_bol_registroEditable Then
                    If Me.a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Inserta
                    ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Inserta
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.Edita
                    End If
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Edita
                End If

                ' Nothing and 1900-01-01 both mean "no reminder date", and both leave the date
                ' control empty.
                If Not ldoc_documentoComentario.a_dat_fechaRecordar_fh = Nothing AndAlso Not ldoc_documentoComentario.a_dat_fechaRecordar_fh = New Date(1900, 1, 1) Then
                    fec_fecha_recordatorio.FechaSeleccionada = ldoc_documentoComentario.a_dat_fechaRecordar_fh
                Else
                    fec_fecha_recordatorio.FechaSeleccionada = Nothing
                End If

            Else
                If Not Request.QueryString("nx") = "" Then
                    ' Calls the opener's capturarNuevoID with the selected id and the name of its
                    ' search function, then closes this window. The "nx" value passes through
                    ' f_str_sufijoFuncion, so only letters, digits, "_" and "$" reach the script.
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & f_str_sufijoFuncion(Request.QueryString("nx")) & "()');window.close()", False)
                Else
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves from the form. With an "id" key the whole job goes to s_editarComentario_usuario.
    ''' Otherwise a new comment is built from the inputs and created through m_i_comentario, with
    ''' flags and user list set by the Recordar choice. A non-empty answer from the service is an
    ''' error text and is thrown with the errorGuardar prefix. Missing reminder data instead leaves
    ''' a message in lbl_mensaje and keeps the window open. On success the opener is notified, the
    ''' window closes and the thread's ordering dates are updated.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim lbol_cerrada As Boolean = False
        Dim lbol_recordar As Boolean = False
        Dim lint_active As Integer = -1
        Dim lint_idDocumento As Integer = 0
        Dim lint_idContacto As Integer = 0
        Dim lint_idTarea As Integer = 0
        Dim lint_id_relevante As Integer = 0
        Dim lstr_comentario As String = String.Empty
        Dim lstr_documentoComentario_codigo As String = String.Empty
        Dim lstr_documentoComentario As String = String.Empty
        ' 1900-01-01 serves as "no date" in these fields, matching how s_enlazar reads stored
        ' dates back.
        Dim ldat_fechaRecordar As Date = New Date(1900, 1, 1)
        Dim ldat_fechaActiva As Date = New Date(1900, 1, 1)
        Dim ldat_fecha As Date = f_dta_fechaConfigurada()
        Dim arrUsers As New List(Of Integer)
        Dim lbl_usarRecordatorios As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(f_str_empresaActual)
        Dim lvar_respuesta As String = ""
        ' The message is cleared first, because the checks below treat any text left in it as a
        ' failed save.
        lbl_mensaje.Text = ""
        Dim main As doc_documentoComentario
        Dim aux As doc_documentoComentario

        ' main is the record selected on entry, and aux is its parent comment, found through
        ' main's id_documentoComentario. aux's id becomes the default related id for the new
        ' comment.
        main = New doc_documentoComentario(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        aux = New doc_documentoComentario(main.a_int_id_documentoComentario, f_int_usuarioActual())
        If Not Request.QueryString("id") = "" Then
            s_editarComentario_usuario()
        Else
            lint_active = 1
            ldat_fechaActiva = f_dta_fechaConfigurada()
            lstr_documentoComentario = txt_documentoComentario.Text()
            lstr_documentoComentario_codigo = txt_documentoComentario_codigo.Text()
            lstr_comentario = txt_comentario.Texto()
            ' A lookup value of -1 means nothing was chosen, which leaves the id at 0.
            If bus_documento.ValorSeleccionado <> -1 Then lint_idDocumento = bus_documento.ValorSeleccionado
            If bus_contacto.ValorSeleccionado <> -1 Then lint_idContacto = bus_contacto.ValorSeleccionado
            lint_idTarea = main.a_int_id_tarea

            ldat_fechaRecordar = fec_fecha_recordatorio.FechaSeleccionada

            lint_id_relevante = aux.a_int_id
            ' Comparing with Nothing also matches an empty string, so having no Recordar choice at
            ' all leads to the "seleccionarRecordar" message at the end.
            If Not rbl_recordar.SelectedValue = Nothing Then

                If rbl_recordar.SelectedValue = 0 Then
                    ' Recordar "0" has a follow-up option. Option "1" creates the comment closed
                    ' and flagged recordar, for the current user alone, with no date and no
                    ' related id. Option "0" keeps it open and flagged recordar, with the single
                    ' user id 0 and no date.
                    If rbl_opcionRecordar.SelectedValue = 1 Then
                        If rbl_recordar.SelectedValue = 0 Then
                            ldat_fechaRecordar = New Date(1900, 1, 1)
                            lbol_cerrada = True
                            lbol_recordar = True
                            arrUsers.Add(f_int_usuarioActual)
                            lint_id_relevante = 0
                            lvar_respuesta = m_i_comentario.f_str_crearComentario(Me.a_int_idRegistroSeleccionado, lstr_documentoComentario_codigo, lstr_comentario, lstr_documentoComentario, lbol_cerrada, lbol_recordar, lint_idDocumento, arrUsers, lint_idTarea, ldat_fechaRecordar, ldat_fecha, ldat_fechaActiva, lint_id_relevante, lint_idContacto, lint_active, 0)

                            ' Any non-empty answer from the comment service is an error text; it
                            ' is thrown with the errorGuardar prefix, so nothing after it runs.
                            If Not lvar_respuesta = "" Then
                                Throw New Exception(res_mensajes.errorGuardar & lvar_respuesta)
                            End If
                        Else
                            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                        End If
                    Else

                        ldat_fechaRecordar = New Date(1900, 1, 1)
                        lbol_cerrada = False
                        lbol_recordar = True
                        ' User id 0 means no assigned user, the same value the edit path stores
                        ' when it closes a comment; other code treats only positive ids as
                        ' assignees.
                        arrUsers.Add(0)
                        lint_id_relevante = 0

                    End If

                    lvar_respuesta = m_i_comentario.f_str_crearComentario(Me.a_int_idRegistroSeleccionado, lstr_documentoComentario_codigo, lstr_comentario, lstr_documentoComentario, lbol_cerrada, lbol_recordar, lint_idDocumento, arrUsers, lint_idTarea, ldat_fechaRecordar, ldat_fecha, ldat_fechaActiva, lint_id_relevante, lint_idContacto, lint_active, 0)

                    If Not lvar_respuesta = "" Then
                        Throw New Exception(res_mensajes.errorGuardar & lvar_respuesta)
                    End If

                ElseIf rbl_recordar.SelectedValue = 1 And lbl_usarRecordatorios = True Then
                    ' A reminder needs at least one user in the grid and a real date. Then every
                    ' id in a_dtt_tecnicos goes into the user list and the selected id is reset to
                    ' 0 so the service creates a new record. The comment is saved open with
                    ' recordar False, the pairing that s_enlazar reads back as Recordar "1".
                    ' Without users or a date, the not-configured message is left for the check
                    ' below.
                    If grd_tecnicos.Rows.Count > 0 And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> New Date(1900, 1, 1) Then
                        For Each ldrr_user As DataRow In a_dtt_tecnicos.Rows
                            arrUsers.Add(ldrr_user.Item("id"))
                        Next

                        Me.a_int_idRegistroSeleccionado = 0
                        lint_active = 1
                        ldat_fecha = f_dta_fechaConfigurada()
                        ldat_fechaRecordar = fec_fecha_recordatorio.FechaSeleccionada
                        lbol_recordar = False
                        lbol_cerrada = False
                        lvar_respuesta = ""
                        lint_id_relevante = 0
                        lvar_respuesta = m_i_comentario.f_str_crearComentario(Me.a_int_idRegistroSeleccionado, lstr_documentoComentario_codigo, lstr_comentario, lstr_documentoComentario, lbol_cerrada, lbol_recordar, lint_idDocumento, arrUsers, lint_idTarea, ldat_fechaRecordar, ldat_fecha, ldat_fechaActiva, lint_id_relevante, lint_idContacto, lint_active, 0)

                        If Not lvar_respuesta = "" Then
                            Throw New Exception(res_mensajes.errorGuardar & lvar_respuesta)
                        End If
                    Else
                        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If
                ElseIf grd_tecnicos.Rows.Count = 0 And lbl_usarRecordatorios = True Then
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                End If

                ' Keeps the window open with the message visible when Recordar is "1" but the grid
                ' is empty or the date is missing, or when any message was set above. Otherwise
                ' the opener is notified, the window closes and the form state is applied again.
                If (rbl_recordar.SelectedValue = 1 And (grd_tecnicos.Rows.Count = 0 Or fec_fecha_recordatorio.FechaSeleccionada = Nothing Or fec_fecha_recordatorio.FechaSeleccionada = New Date(1900, 1, 1))) _
                    Or Not (lbl_mensaje.Text = "") Then
                    lbl_mensaje.Attributes("style") = "display:"
                Else
                    lbl_mensaje.Attributes("style") = "display:none"
                    ' main was loaded with the id selected on entry, so this restores that id
                    ' after the reminder branch set it to 0.
                    Me.a_int_idRegistroSeleccionado = main.a_int_id


                    If Not Request.QueryString("nx") = "" Then
                        CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & f_str_sufijoFuncion(Request.QueryString("nx")) & "()');window.close()", False)
                    Else
                        CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
                    End If
                    s_cambiarEstadoControles()
                End If
            Else
                ' Reached when Recordar has no choice; the message row is shown straight away.
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "seleccionarRecordar")
                lbl_mensaje.Attributes("style") = "display:"
            End If
            ' The grid and the ordering dates are refreshed after either outcome;
            ' s_actualizarValores does nothing while a message is pending.
            s_cargargrillatecnicos()
            s_actualizarValores()
        End If


    End Sub

    ''' <summary>
    ''' Builds the search criteria as where-clause text. It starts from "1=1" so every criterion can
    ''' be appended with " and ". Text inputs become contains-matches with single quotes doubled, so
    ''' "O'Neil" turns into like '%O''Neil%'. Recordar and the document id are appended as given,
    ''' and the document only when the lookup is not -1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim lstr_filtro As String = "1=1"

        If Not txt_documentoComentario.Text = "" Then lstr_filtro = lstr_filtro & " and [documentoComentario] like '%" & Replace(txt_documentoComentario.Text, "'", "''") & "%'"
        If Not txt_documentoComentario_codigo.Text = "" Then lstr_filtro = lstr_filtro & " and [documentoComentario_codigo] like '%" & Replace(txt_documentoComentario_codigo.Text, "'", "''") & "%'"
        If Not txt_comentario.Texto = "" Then lstr_filtro = lstr_filtro & " and [comentario] like '%" & Replace(txt_comentario.Texto, "'", "''") & "%'"
        If Not rbl_recordar.SelectedValue = "" Then lstr_filtro = lstr_filtro & " and [recordar] = " & rbl_recordar.SelectedValue
        If bus_documento.ValorSeleccionado <> -1 Then lstr_filtro = lstr_filtro & " and [id_documento] =" & bus_documento.ValorSeleccionado
        If grd_tecnicos.Rows.Count > 0 Then lstr_filtro = lstr_filtro & " and [id_usuario] in(" & bus_documento.ValorSeleccionado & ")"
        If fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> New Date(1900, 1, 1) Then lstr_filtro = lstr_filtro & " and [fechaRecordar_fh] = " & fec_fecha_recordatorio.FechaSeleccionada

        Return lstr_filtro
    End Function

    ''' <summary>
    ''' Wires the help bubbles. The text boxes show their resource help text on click or focus and
    ''' hide the bubble on blur or typing. The Recordar list also runs verRecordar with the option
    ''' row's client id on click. While the pointer is over the list, document.onmousedown is
    ''' cleared so a click there does not hide the bubble; it is restored on mouse out.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        'tooltips
        txt_documentoComentario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_documentocomentario_documentocomentario & "')"
        txt_documentoComentario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_documentocomentario_documentocomentario & "')"
        txt_documentoComentario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documentoComentario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_documentoComentario_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_documentocomentario_documentocomentario_codigo & "')"
        txt_documentoComentario_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_documentocomentario_documentocomentario_codigo & "')"
        txt_documentoComentario_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documentoComentario_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_comentario.TextoBocadillo = res_campoAyuda.doc_documentocomentario_comentario

        rbl_recordar.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_documentocomentario_recordar & "');verRecordar(this.id,'" & tr_opcionRecordar.ClientID() & "');"
        rbl_recordar.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_documentocomentario_recordar & "');"
        rbl_recordar.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_recordar.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        bus_documento.textoBocadillo = res_campoAyuda.doc_documentocomentario_id_documento

    End Sub

    ''' <summary>
    ''' Clears the click and focus handlers and the bubble texts. The blur, keypress and mouse
    ''' handlers stay, and they only hide the bubble. Clearing the Recordar click handler also stops
    ''' the client-side verRecordar call.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        'tooltips
        txt_documentoComentario.Attributes("onclick") = ""
        txt_documentoComentario.Attributes("onfocus") = ""
        txt_documentoComentario_codigo.Attributes("onclick") = ""
        txt_documentoComentario_codigo.Attributes("onfocus") = ""
        txt_comentario.TextoBocadillo = ""
        rbl_recordar.Attributes("onclick") = ""
        rbl_recordar.Attributes("onfocus") = ""

        bus_documento.textoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Lists the user ids of a comment and of its child comments, that is, rows whose
    ''' id_documentoComentario points to it, as a comma-separated string. Rows for users 5 and 9
    ''' give "5,9"; no rows give an empty string.
    ''' </summary>
    Public Function f_str_comentarioUsuarios(ByVal p_int_id As Integer) As String
        Dim la_str_comentarioUsuarios As String = ""
        Dim ldtt_dtt As DataTable = Nothing

        ldtt_dtt = doc_documentoComentario.f_dttdoc_documentoComentarios(" id =" & p_int_id.ToString() & " or id_documentoComentario=" & p_int_id.ToString(), "", "id_usuario", f_str_empresaActual)
        For Each R As DataRow In ldtt_dtt.Rows
            la_str_comentarioUsuarios = la_str_comentarioUsuarios & R.Item("id_usuario") & ","
        Next

        If la_str_comentarioUsuarios <> "" Then 'quitar exceso de coma
            la_str_comentarioUsuarios = la_str_comentarioUsuarios.Remove(la_str_comentarioUsuarios.Length - 1, 1)
        End If

        Return la_str_comentarioUsuarios
    End Function

    ''' <summary>
    ''' Reconciles the stored reminder users with a new list. The new ids are reordered so the
    ''' current user comes first. Each old id missing from the new list is collected once: old
    ''' "4,9,9" against new "7,4,3" collects "9". f_str_eliminar then deactivates those users' rows
    ''' in p_dtt, and any error text it returns is thrown. Returns the reordered list, or "-1" when
    ''' it is empty.
    ''' </summary>
    Private Function f_str_recordatoriosActuales(p_dtt As DataTable, p_str_viejos As String, p_str_nuevos As String) As String
        'p_dtt Tabla de recordatorios existentes por usuario
        'p_str_viejos Recordatorios existentes que llegan por el backend
        'p_str_nuevos Recordatorios grilla 
        Dim lstr_nuevos As String = ""
        Dim lstr_eliminar As String = ""
        Dim lstr_noAgregar As String = ""
        Dim lint_filtro As Integer = 0
        Dim lbln_encontrado As Boolean = False

        ' Trailing commas are dropped so that Split yields no empty last entry.
        If p_str_nuevos.LastIndexOf(",") = p_str_nuevos.Length - 1 Then
            p_str_nuevos = p_str_nuevos.Remove(p_str_nuevos.Length - 1, 1)
        End If

        If p_str_viejos.LastIndexOf(",") = p_str_viejos.Length - 1 Then
            p_str_viejos = p_str_viejos.Remove(p_str_viejos.Length - 1, 1)
        End If

        For Each lstr_viejos As String In p_str_nuevos.Split(",")
            ' Trace for "4,7,3" with current user 7: "4," then "7,4," then "7,4,3,". The trailing
            ' comma is removed below.
            If CInt(lstr_viejos) = f_int_usuarioActual() Then
                If lstr_nuevos = "" Then
                    lstr_nuevos &= lstr_viejos & ","
                Else
                    lstr_nuevos = lstr_viejos & "," & lstr_nuevos
                End If

            Else
                lstr_nuevos &= lstr_viejos & ","
            End If
        Next

        If lstr_nuevos <> "" Then
            lstr_nuevos = lstr_nuevos.Remove(lstr_nuevos.Length - 1, 1)
        End If

        ' Each old id is compared against every new id.
        For Each lstr_carga As String In p_str_viejos.Split(",")
            lint_filtro = 0
            For Each lstr_nuevo As String In lstr_nuevos.Split(",")
                If Not lstr_carga = lstr_nuevo Then
                    lint_filtro = lint_filtro + 1
                End If
            Next
            ' The old id matched none of the new ids when the mismatch count equals the number of
            ' new ids.
            If lint_filtro = lstr_nuevos.Split(",").Length Then
                ' Skips ids already collected, so each missing user is deactivated only once.
                For Each lstr_existente As String In lstr_noAgregar.Split(",")
                    If Not lstr_existente = "" Then
                        If CInt(lstr_carga) = CInt(lstr_existente) Then
                            lbln_encontrado = True
                        End If
                    End If
                Next
                If lbln_encontrado = False Then
                    lstr_noAgregar &= lstr_carga & ","
                Else
                    lbln_encontrado = False
                End If

            End If
        Next

        If Not lstr_noAgregar = "" Then
            lstr_noAgregar = lstr_noAgregar.Remove(lstr_noAgregar.Length - 1, 1)
            lstr_eliminar = f_str_eliminar(lstr_noAgregar, p_dtt)
        End If

        If Not lstr_eliminar = "" Then
            Throw New Exception(res_mensajes.errorGuardar & lstr_eliminar)
        End If

        If lstr_nuevos = "" Then
            f_str_recordatoriosActuales = "-1"
        Else
            f_str_recordatoriosActuales = lstr_nuevos
        End If

    End Function

    ''' <summary>
    ''' For each row of p_dtt whose id_usuario is in the comma-separated list, deactivates the
    ''' comment with that row's id through f_strActivar. After the first non-empty answer no further
    ''' f_strActivar calls are made, and that answer is returned. An empty string means every
    ''' matching row was handled.
    ''' </summary>
    Private Function f_str_eliminar(p_str_noAgregar As String, p_dtt As DataTable) As String

        Dim lstr_respuesta As String = ""
        Dim lobj_doc As doc_documentoComentario = Nothing
        Dim ldtt_temp As DataTable

        For Each R_Users As DataRow In p_dtt.Rows
            For Each lstr_usuario In p_str_noAgregar.Split(",")
                ' Ids are compared as integers, so the list text and the column value need not
                ' have the same type.
                If CInt(lstr_usuario) = CInt(R_Users("id_usuario")) Then
                    lobj_doc = New doc_documentoComentario(R_Users("id"), f_int_usuarioActual)
                    lobj_doc.a_bol_active = False
                    If Not lstr_respuesta = "" Then
                        Exit For
                    End If

                    lstr_respuesta = lobj_doc.f_strActivar(Nothing)
                    ldtt_temp = New DataView(p_dtt, "id_usuario<>'" & lstr_usuario & "'", "", DataViewRowState.CurrentRows).ToTable

                    ldtt_temp.AcceptChanges()

                End If
            Next

        Next

        Return lstr_respuesta
    End Function

    ''' <summary>
    ''' Returns the comment with id p_int_id and all its child comments, with only the id,
    ''' id_usuario and id_documentoComentario columns. The edit paths use it to find a row they can
    ''' reuse.
    ''' </summary>
    Private Function f_dtt_comentariosOtrosusuarios(ByVal p_int_id As Integer) As DataTable
        Dim ldtt_dttCMTsUsers As DataTable = Nothing
        ldtt_dttCMTsUsers = doc_documentoComentario.f_dttdoc_documentoComentarios(" id =" & p_int_id.ToString() & " or id_documentoComentario=" & p_int_id.ToString(), "", "id,id_usuario,id_documentoComentario", f_str_empresaActual)
        Return ldtt_dttCMTsUsers
    End Function

    ''' <summary>
    ''' Returns the id of the first row of p_dtt, or 0 when the table is empty.
    ''' </summary>
    Private Function f_int_comentarioExistente(p_dtt As DataTable, p_int_idUsuario As Integer) As Integer
        f_int_comentarioExistente = 0
        If p_dtt.Rows.Count > 0 Then
            f_int_comentarioExistente = p_dtt.Rows(0).Item("id")
        End If

    End Function

    ''' <summary>
    ''' Finds the thread's parent comment for the given users. For each non-empty id in the list,
    ''' the last one with a row decides. A row whose id_documentoComentario is 0 is itself the
    ''' parent and gives its own id; otherwise its id_documentoComentario is used. With rows (id 10,
    ''' user 5, parent 0) and (id 11, user 8, parent 10), both "5" and "8," give 10. The result is 0
    ''' when no user matched or the found id no longer exists.
    ''' </summary>
    Private Function f_int_comentarioActual(p_dtt As DataTable, p_str_usuariosNuevos As String) As Integer
        f_int_comentarioActual = 0

        Dim ldtt_dtt As New Data.DataView(p_dtt)
        ' Only current row versions take part, so rows deleted in memory are ignored.
        ldtt_dtt.RowStateFilter = Data.DataViewRowState.CurrentRows

        For Each lstr_usuarios In p_str_usuariosNuevos.Split(",")
            If Not lstr_usuarios = "" Then
                ldtt_dtt.RowFilter = "id_usuario='" & lstr_usuarios & "'"

                If ldtt_dtt.ToTable.Rows.Count > 0 Then
                    If CInt(ldtt_dtt.ToTable.Rows(0).Item("id_documentoComentario")) = 0 Then
                        f_int_comentarioActual = ldtt_dtt.ToTable.Rows(0).Item("id")
                    Else
                        f_int_comentarioActual = ldtt_dtt.ToTable.Rows(0).Item("id_documentoComentario")
                    End If
                End If
            End If
        Next
        ldtt_dtt = Nothing
        If doc_documentoComentario.f_dttdoc_documentoComentarios("id=" & f_int_comentarioActual.ToString(), "", "", f_str_empresaActual).Rows.Count = 0 Then
            f_int_comentarioActual = 0
        End If

    End Function

    ''' <summary>
    ''' Edits a stored comment: it loads the comment named by "id" and copies the form's texts,
    ''' document, contact and date into it. Recordar "0" closes it, unassigned and without a date,
    ''' as in s_editarComentario_usuario. Recordar "1" with reminders on requires users in the grid
    ''' and a real date, and otherwise sets the not-configured message. A non-empty answer from a
    ''' save is thrown with the errorGuardar prefix.
    ''' </summary>
    Private Sub s_editarComentario()


        Dim int_updatedidas As Integer = 0
        Dim lobj_informe As doc_documentoComentario = Nothing
        Dim lstr_update As String = ""
        Dim lstr_usuariosLimpios As String = ""
        Dim larrrem As New ArrayList()
        Dim lint_indexfor As Integer = 0
        Dim ldtt_dtt As DataTable = Nothing
        Dim lint_idComentariodoUsuario As Integer = 0
        lbl_mensaje.Text = ""

        Dim lbl_usarRecordatorios As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(f_str_empresaActual)

        lobj_informe = New doc_documentoComentario(Request.QueryString("id"), f_int_usuarioActual())

        lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
        lobj_informe.a_str_documentoComentario = txt_documentoComentario.Text()
        lobj_informe.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text()
        lobj_informe.a_str_comentario = txt_comentario.Texto()
        If bus_documento.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
        If bus_contacto.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_contacto = bus_contacto.ValorSeleccionado
        lobj_informe.a_int_id_tarea = lobj_informe.a_int_id_tarea

        lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

        lobj_informe.a_int_relevante = 1


        ldtt_dtt = f_dtt_comentariosOtrosusuarios(lobj_informe.a_int_id)
        If Not rbl_recordar.SelectedValue = Nothing Then

            If rbl_recordar.SelectedValue = 0 Then
                If rbl_opcionRecordar.SelectedValue = 1 Then

                    If rbl_recordar.SelectedValue = 0 Then

                        lstr_usuariosLimpios = ""
                        lobj_informe.a_int_relevante = 1
                        lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
                        lobj_informe.a_dat_fechaRecordar_fh = New Date(1900, 1, 1)
                        lobj_informe.a_bol_recordar = True
                        lobj_informe.a_bol_cerrada = True
                        lobj_informe.a_bol_active = True
                        lobj_informe.f_strActivar(Nothing)
                        lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                        lobj_informe.a_int_id_usuario = 0 'el parent
                        If lobj_informe.a_int_id_documentoComentario = 0 Then
                            lobj_informe.a_int_id_documentoComentario = 0
                        Else
                            lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario 'el id

                        End If

                        If Request.QueryString("id") = "" Then
                            lstr_update = lobj_informe.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                        Else
                            lstr_update = lobj_informe.f_strActualizar(Nothing)
                        End If

                        If Not lstr_update = "" Then

                            Throw New Exception(res_mensajes.errorGuardar & lstr_update)
                        End If

                    Else
                        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If

                Else


                    lstr_usuariosLimpios = ""
                    lobj_informe.a_int_relevante = 1
                    lobj_informe.a_bol_active = True
                    lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
                    lobj_informe.a_bol_recordar = False
                    lobj_informe.a_bol_cerrada = True
                    lobj_informe.a_bol_active = True
                    lobj_informe.f_strActivar(Nothing)
                    lobj_informe.a_dat_fechaRecordar_fh = New Date(1900, 1, 1)
                    lobj_informe.a_int_id_usuario = 0
                    If lobj_informe.a_int_id_documentoComentario = 0 Then
                        lobj_informe.a_int_id_documentoComentario = 0
                    Else
                        lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario 'el id
                    End If
                    lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario
                    lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                    If Request.QueryString("id") = "" Then
                        lstr_update = lobj_informe.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                    Else
                        lstr_update = lobj_informe.f_strActualizar(Nothing)
                    End If
                    If Not lstr_update = "" Then
                        Throw New Exception(res_mensajes.errorGuardar & lstr_update)
                    End If


                End If
            ElseIf (fec_fecha_recordatorio.FechaSeleccionada <> Nothing Or grd_tecnicos.Rows.Count = 0) AndAlso rbl_recordar.SelectedValue = 1 And lbl_usarRecordatorios = True Then

                If grd_tecnicos.Rows.Count <> 0 Then

                    If (grd_tecnicos.Rows.Count <> 0 And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> New Date(1900, 1, 1)) Then

                        'aqui se validan los que existan para el comentario nuevo o editado
                        larrrem = New ArrayList(grd_tecnicos.Rows)

                        For lint_indexfor = 0 To grd_tecnicos.Rows.Count() - 1
                            lstr_usuariosLimpios = lstr_usuariosLimpios & larrrem.IndexOf(lint_indexfor).ToString() & ","
                        Next

                        f_int_comentarioActual(ldtt_dtt, lstr_usuariosLimpios) 'valida que realmente exista el comentario de otro usuario asignado

                        If Not lstr_usuariosLimpios = "-1" Then

                            For Each lstr_usuarios In lstr_usuariosLimpios.Split(",")
                                If Not lstr_usuarios = "" Then
                                    If CDbl(lstr_usuarios) > 0 Then
                                        lint_idComentariodoUsuario = f_int_comentarioExistente(ldtt_dtt, lstr_usuarios)
                                        If lint_idComentariodoUsuario = 0 Then
                                            lobj_informe = New doc_documentoComentario(f_int_usuarioActual())
                                        Else
                                            lobj_informe = New doc_documentoComentario(lint_idComentariodoUsuario, f_int_usuarioActual())
                                        End If

                                        lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
                                        lobj_informe.a_int_relevante = 1
                                        lobj_informe.a_str_documentoComentario = txt_documentoComentario.Text()
                                        lobj_informe.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text()
                                        lobj_informe.a_str_comentario = txt_comentario.Texto()
                                        If bus_documento.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                                        If bus_contacto.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_contacto = bus_contacto.ValorSeleccionado
                                        lobj_informe.a_int_id_tarea = lobj_informe.a_int_id_tarea

                                        lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

                                        lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                                        lobj_informe.a_bol_recordar = False
                                        lobj_informe.a_bol_cerrada = False
                                        lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

                                        lobj_informe.a_int_id_usuario = Integer.Parse(lstr_usuarios)

                                        If lobj_informe.a_int_id_documentoComentario = 0 Then
                                            lobj_informe.a_int_id_documentoComentario = 0
                                        Else
                                            lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario 'el id

                                        End If

                                        lstr_update = lobj_informe.f_strActualizar(Nothing)
                                        int_updatedidas = int_updatedidas + 1

                                        If Not lstr_update = "" Then

                                            Throw New Exception(res_mensajes.errorGuardar & lstr_update)
                                        End If
                                    End If

                                End If
                            Next
                        End If
                    Else
                        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")

                    End If
                Else
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                End If
            End If
        End If

        ' The window closes only when no message was set. Otherwise the message row becomes
        ' visible and the form stays open.
        If lbl_mensaje.Text = "" Then
            'este caso se crea e inserta automáticamente
            If lstr_update = "" Then
                If Not Request.QueryString("nx") = "" Then
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & f_str_sufijoFuncion(Request.QueryString("nx")) & "()');window.close()", False)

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
    ''' Saves an existing comment; s_guardarFormulario calls it when the "id" key is present. The
    ''' stored comment is loaded and given the form's texts, document, contact and date. Recordar
    ''' "0" closes it. Recordar "1" with reminders on assigns it to the single user in the grid with
    ''' the chosen date and leaves it open. The closing block then notifies the opener and updates
    ''' the ordering dates, or shows the message.
    ''' </summary>
    Private Sub s_editarComentario_usuario()


        Dim int_updatedidas As Integer = 0
        Dim lobj_informe As doc_documentoComentario = Nothing
        Dim lstr_update As String = ""
        Dim lstr_usuariosLimpios As String = ""
        Dim ldtt_dtt As DataTable = Nothing
        Dim lint_idComentariodoUsuario As Integer = 0
        lbl_mensaje.Text = ""
        Dim lbl_usarRecordatorios As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(f_str_empresaActual)

        lobj_informe = New doc_documentoComentario(Request.QueryString("id"), f_int_usuarioActual())

        lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
        lobj_informe.a_str_documentoComentario = txt_documentoComentario.Text()
        lobj_informe.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text()
        lobj_informe.a_str_comentario = txt_comentario.Texto()
        ' A lookup value of -1 leaves the stored document or contact unchanged at this point.
        If bus_documento.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
        If bus_contacto.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_contacto = bus_contacto.ValorSeleccionado
        lobj_informe.a_int_id_tarea = lobj_informe.a_int_id_tarea

        lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

        lobj_informe.a_int_relevante = 1

        ' Holds the comment and its children so an existing row can be reused below.
        ldtt_dtt = f_dtt_comentariosOtrosusuarios(lobj_informe.a_int_id)
        If Not rbl_recordar.SelectedValue = Nothing Then

            ' For Recordar "0", option "1" marks the comment recordar True and option "0" marks it
            ' recordar False. Both close it (cerrada True), set its user to 0 and store 1900-01-01
            ' as the no-date value. f_strActivar runs before the remaining fields are set.
            ' f_strActualizar then writes them, because the "id" key is present.
            If rbl_recordar.SelectedValue = 0 Then
                If rbl_opcionRecordar.SelectedValue = 1 Then

                    If rbl_recordar.SelectedValue = 0 Then

                        lstr_usuariosLimpios = ""
                        lobj_informe.a_int_relevante = 1
                        lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
                        lobj_informe.a_dat_fechaRecordar_fh = New Date(1900, 1, 1)
                        lobj_informe.a_bol_recordar = True
                        lobj_informe.a_bol_cerrada = True
                        lobj_informe.a_bol_active = True
                        lobj_informe.f_strActivar(Nothing)
                        lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                        lobj_informe.a_int_id_usuario = 0 'el parent
                        If lobj_informe.a_int_id_documentoComentario = 0 Then
                            lobj_informe.a_int_id_documentoComentario = 0
                        Else
                            lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario 'el id

                        End If

                        If Request.QueryString("id") = "" Then
                            lstr_update = lobj_informe.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                        Else
                            lstr_update = lobj_informe.f_strActualizar(Nothing)
                        End If

                        If Not lstr_update = "" Then
                            Throw New Exception(res_mensajes.errorGuardar & lstr_update)
                        End If

                    Else
                        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If

                Else


                    lobj_informe.a_int_relevante = 1
                    lobj_informe.a_bol_active = True
                    lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
                    lobj_informe.a_bol_recordar = False
                    lobj_informe.a_bol_cerrada = True
                    lobj_informe.a_bol_active = True
                    lobj_informe.f_strActivar(Nothing)
                    lobj_informe.a_dat_fechaRecordar_fh = New Date(1900, 1, 1)
                    lobj_informe.a_int_id_usuario = 0
                    If lobj_informe.a_int_id_documentoComentario = 0 Then
                        lobj_informe.a_int_id_documentoComentario = 0
                    Else
                        lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario 'el id

                    End If
                    lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario
                    lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                    If Request.QueryString("id") = "" Then
                        lstr_update = lobj_informe.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                    Else
                        lstr_update = lobj_informe.f_strActualizar(Nothing)
                    End If
                    If Not lstr_update = "" Then
                        Throw New Exception(res_mensajes.errorGuardar & lstr_update)
                    End If


                End If
            ElseIf (fec_fecha_recordatorio.FechaSeleccionada <> Nothing Or grd_tecnicos.Rows.Count = 0) Then
                ' Assigning a reminder needs Recordar "1" and the company setting on.
                If rbl_recordar.SelectedValue = 1 And lbl_usarRecordatorios = True Then

                    ' Both halves reduce to exactly one row in the grid. With two users chosen,
                    ' the not-configured message is shown instead, so this path assigns the
                    ' reminder to one user only.
                    If (grd_tecnicos.Rows.Count <> 0 And grd_tecnicos.Rows.Count <= 1) And (grd_tecnicos.Rows.Count = 1 And grd_tecnicos.Rows.Count < 2) Then


                        ' The date must be set and must not be the 1900-01-01 placeholder.
                        If (grd_tecnicos.Rows.Count <> 0 And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> New Date(1900, 1, 1)) Then
                            Dim lobj_informeAux As doc_documentoComentario = Nothing

                            If Not Request.QueryString("id") = Nothing Then
                                lobj_informeAux = New doc_documentoComentario(Request.QueryString("id"), f_int_usuarioActual())

                            End If

                            If lobj_informeAux.a_int_id_usuario <> 0 Then

                                Dim filtro As String = " id_cargo in (select id from seg_cargo where active=1) and Active=1 and accesoActivo=1  and habilitado=1"
                                If a_bol_esproveedor Then filtro = filtro & "  and id in (select id_usuario from ter_contacto where active=1 and  id_tercero in (" & f_int_obtenercliente(f_int_usuarioActual) & "))"

                                lstr_usuariosLimpios = lobj_informeAux.a_int_id_usuario
                            End If


                            f_int_comentarioActual(ldtt_dtt, lstr_usuariosLimpios)
                            ' The user id comes from the single row of a_dtt_tecnicos, keeping
                            ' only what follows the first "-". Ids stored there are plain numbers,
                            ' so IndexOf returns -1, Substring(0) keeps the whole value, and "42"
                            ' stays "42". Row 0 and the last row are the same row, because the
                            ' grid has exactly one.
                            lstr_usuariosLimpios = a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id").ToString().Substring(a_dtt_tecnicos.Rows(0).Item("id").ToString().IndexOf("-") + 1)

                            If Not lstr_usuariosLimpios = "" Then
                                If Integer.Parse(lstr_usuariosLimpios) > 0 Then
                                    ' The row reused is the first row of the thread table, or a
                                    ' new comment when the thread has no rows. Its fields are then
                                    ' overwritten from the form.
                                    lint_idComentariodoUsuario = f_int_comentarioExistente(ldtt_dtt, lstr_usuariosLimpios)
                                    If lint_idComentariodoUsuario = 0 Then
                                        lobj_informe = New doc_documentoComentario(f_int_usuarioActual())
                                    Else
                                        lobj_informe = New doc_documentoComentario(lint_idComentariodoUsuario, f_int_usuarioActual())
                                    End If
                                    lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
                                    lobj_informe.a_int_relevante = 1
                                    lobj_informe.a_str_documentoComentario = txt_documentoComentario.Text()
                                    lobj_informe.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text()
                                    lobj_informe.a_str_comentario = txt_comentario.Texto()
                                    If bus_documento.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                                    If bus_contacto.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_contacto = bus_contacto.ValorSeleccionado
                                    lobj_informe.a_int_id_tarea = lobj_informe.a_int_id_tarea

                                    lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

                                    lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                                    lobj_informe.a_bol_recordar = False
                                    lobj_informe.a_bol_cerrada = False
                                    lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

                                    ' The reminder is assigned to the chosen user and saved open,
                                    ' with recordar and cerrada both False.
                                    lobj_informe.a_int_id_usuario = Integer.Parse(lstr_usuariosLimpios)

                                    If lobj_informe.a_int_id_documentoComentario = 0 Then
                                        lobj_informe.a_int_id_documentoComentario = 0
                                    Else
                                        lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario 'el id

                                    End If

                                    lstr_update = lobj_informe.f_strActualizar(Nothing)
                                    int_updatedidas = int_updatedidas + 1

                                    If Not lstr_update = "" Then

                                        Throw New Exception(res_mensajes.errorGuardar & lstr_update)
                                    End If
                                End If
                            End If

                        Else
                            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")

                        End If
                    Else
                        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                    End If
                End If
            ElseIf (grd_tecnicos.Rows.Count <> 0 And grd_tecnicos.Rows.Count <= 1) And (grd_tecnicos.Rows.Count = 1 And grd_tecnicos.Rows.Count < 2) Then

                If (grd_tecnicos.Rows.Count <> 0 And fec_fecha_recordatorio.FechaSeleccionada <> Nothing And fec_fecha_recordatorio.FechaSeleccionada <> New Date(1900, 1, 1)) Then
                    Dim lobj_informeAux As doc_documentoComentario = Nothing

                    If Not Request.QueryString("id") = Nothing Then
                        lobj_informeAux = New doc_documentoComentario(Request.QueryString("id"), f_int_usuarioActual())

                    End If

                    If lobj_informeAux.a_int_id_usuario <> 0 Then

                        Dim filtro As String = " id_cargo in (select id from seg_cargo where active=1) and Active=1 and accesoActivo=1  and habilitado=1"
                        If a_bol_esproveedor Then filtro = filtro & " and id in (select id_usuario from ter_contacto where active=1 and  id_tercero in (" & f_int_obtenercliente(f_int_usuarioActual) & "))"

                        lstr_usuariosLimpios = lobj_informeAux.a_int_id_usuario
                    End If


                    f_int_comentarioActual(ldtt_dtt, lstr_usuariosLimpios)
                    lstr_usuariosLimpios = a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id").ToString().Substring(a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id").ToString().IndexOf("-") + 1)

                    If Not lstr_usuariosLimpios = "" Then
                        If Integer.Parse(lstr_usuariosLimpios) > 0 Then
                            lint_idComentariodoUsuario = f_int_comentarioExistente(ldtt_dtt, lstr_usuariosLimpios)
                            If lint_idComentariodoUsuario = 0 Then
                                lobj_informe = New doc_documentoComentario(f_int_usuarioActual())
                            Else
                                lobj_informe = New doc_documentoComentario(lint_idComentariodoUsuario, f_int_usuarioActual())
                            End If
                            lobj_informe.a_int_id_usuarioOriginal = f_int_usuarioActual()
                            lobj_informe.a_int_relevante = 1
                            lobj_informe.a_str_documentoComentario = txt_documentoComentario.Text()
                            lobj_informe.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text()
                            lobj_informe.a_str_comentario = txt_comentario.Texto()
                            If bus_documento.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                            If bus_contacto.ValorSeleccionado <> -1 Then lobj_informe.a_int_id_contacto = bus_contacto.ValorSeleccionado
                            lobj_informe.a_int_id_tarea = lobj_informe.a_int_id_tarea

                            lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

                            lobj_informe.a_int_id_documento = bus_documento.ValorSeleccionado
                            lobj_informe.a_bol_recordar = False
                            lobj_informe.a_bol_cerrada = False
                            lobj_informe.a_dat_fechaRecordar_fh = fec_fecha_recordatorio.FechaSeleccionada

                            lobj_informe.a_int_id_usuario = Integer.Parse(lstr_usuariosLimpios)

                            If lobj_informe.a_int_id_documentoComentario = 0 Then
                                lobj_informe.a_int_id_documentoComentario = 0
                            Else
                                lobj_informe.a_int_id_documentoComentario = lobj_informe.a_int_id_documentoComentario 'el id

                            End If

                            lstr_update = lobj_informe.f_strActualizar(Nothing)
                            int_updatedidas = int_updatedidas + 1

                            If Not lstr_update = "" Then

                                Throw New Exception(res_mensajes.errorGuardar & lstr_update)
                            End If
                        End If
                    End If

                Else
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noConfiguradoRecordatorio")
                End If
            End If
        End If

        ' Closes the window only when no message was set, calling back the opener first when "nx"
        ' is present, and then refreshes the ordering dates. Otherwise the message row becomes
        ' visible and the form stays open.
        If lbl_mensaje.Text = "" Then
            'este caso se crea e inserta automáticamente
            If lstr_update = "" Then
                If Not Request.QueryString("nx") = "" Then
                    CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & f_str_sufijoFuncion(Request.QueryString("nx")) & "()');window.close()", False)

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
    ''' Stamps the configured current date as fechaOrden on every row of the selected comment's
    ''' thread, and does nothing while lbl_mensaje holds a message. The thread root is the selected
    ''' comment's parent when it has one, otherwise the comment itself. Selecting 12, whose parent
    ''' is 10, updates 10 and its children such as 11 and 12. Remaining rows are skipped after the
    ''' first update that answers with an error text.
    ''' </summary>
    Public Sub s_actualizarValores()
        If lbl_mensaje.Text = "" Then
            Dim lbl_usarRecordatorios As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(f_str_empresaActual)
            Dim ldtt_fechacreacion As New DataTable
            Dim lint_idComentariodoUsuario As String
            Dim lobj_comenta As New doc_documentoComentario(a_int_idRegistroSeleccionado, f_int_usuarioActual())
            Dim ldtt_dtn As New DataTable

            If lobj_comenta.a_int_id_documentoComentario <> 0 Then
                lint_idComentariodoUsuario = lobj_comenta.a_int_id_documentoComentario
            Else
                lint_idComentariodoUsuario = a_int_idRegistroSeleccionado

            End If
            ' The root must be active and have no parent of its own; otherwise nothing is updated.
            Dim ldtt_dttPrincipal As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id=" & lint_idComentariodoUsuario & " and id_documentoComentario = 0", "id_documentoComentario asc ,doc_documento_fecha_fh desc", "", f_str_empresaActual)

            For Each lrow_main As DataRow In ldtt_dttPrincipal.Rows

                ' The select list rewrites id_documentocomentario to the thread id. The alias
                ' ids_documentocomentario keeps the raw parent id, so 0 marks the root row and a
                ' positive value marks a child.
                ldtt_fechacreacion = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id = " & lrow_main.Item("id") & " or id_documentocomentario = " & lrow_main.Item("id") & " ", "  id_documentoComentario asc ,doc_documento_fecha_fh desc" _
                                                                                           , "id as id,documentoComentario as doc_documentocomentario_documentocomentario,comentario as doc_documentocomentario_comentario,fechaCreacion as doc_documento_fecha_fh,seg_usuario_creo_nombre  as seg_usuario_nombre, Case when id_documentocomentario =0 then id else id_documentocomentario end as id_documentocomentario,id_usuario,cerrada,recordar,fechaRecordar_fh,fechaOrden,id_documentoComentario as ids_documentocomentario", f_str_empresaActual)
                For Each l_Drwf As DataRow In ldtt_fechacreacion.Rows

                    ' Root and child rows get the same treatment: each is reloaded by id and saved
                    ' with the new fechaOrden.
                    If l_Drwf.Item("ids_documentocomentario") = 0 Then

                        Dim lstr_uid As String = l_Drwf.Item("id")
                        Dim lstr_mensaje As String = (New doc_documentoComentario(lstr_uid, f_int_usuarioActual()) With {.a_dat_fechaOrden = f_dta_fechaConfigurada}).f_strActualizar(Nothing)
                        If Not lstr_mensaje = "" Then Exit For

                    ElseIf l_Drwf.Item("ids_documentocomentario") > 0 Then
                        Dim lstr_uid As String = l_Drwf.Item("id")
                        Dim lstr_mensaje As String = (New doc_documentoComentario(lstr_uid, f_int_usuarioActual()) With {.a_dat_fechaOrden = f_dta_fechaConfigurada}).f_strActualizar(Nothing)
                        If Not lstr_mensaje = "" Then Exit For
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the grid to a_dtt_tecnicos. Every change to the list calls this, so the grid matches
    ''' the ViewState table.
    ''' </summary>
    Private Sub s_cargargrillatecnicos()
        grd_tecnicos.DataSource = a_dtt_tecnicos
        grd_tecnicos.DataBind()
    End Sub

    ''' <summary>
    ''' Fills the user dropdown and starts a fresh a_dtt_tecnicos with one preselected user.
    ''' Candidates are enabled, active users with access. For a supplier these are users who are
    ''' contacts of the client tied to the current user; otherwise they are contacts matching
    ''' bus_contacto's filter. In both cases internal users whose profile is neither for clients nor
    ''' for suppliers are added.
    ''' </summary>
    Private Sub s_cargartecnicos(Optional ByVal p_bol_fecha As Boolean = False)
        Dim ldtt_recurrentes As DataTable
        Dim ldtt_users As DataTable
        Dim ldtt_result As DataTable
        Dim lstr_filtros As String = " Active=1 and habilitado=1 and accesoActivo=1"

        If a_bol_esproveedor Then
            ' f_int_obtenercliente gives the tercero of the current user's first contact row, or 0
            ' when there is none.
            lstr_filtros = lstr_filtros & " and id in (select id_usuario from ter_contacto where active=1 and  id_tercero in (" & f_int_obtenercliente(f_int_usuarioActual) & "))"
            ldtt_recurrentes = tablas.f_dtt_ejecutarcomando("select seg_usuario_usuario+'-'+ cast(id_usuario as varchar(max)) as usuario,id_usuario as id,seg_usuario_nombre as nombre from view_ter_contacto where id_usuario in (select id from seg_usuario where " & lstr_filtros & ") ")
        Else
            ldtt_recurrentes = tablas.f_dtt_ejecutarcomando("select seg_usuario_usuario+'-'+ cast(id_usuario as varchar(max)) as usuario,id_usuario as id,seg_usuario_nombre as nombre from view_ter_contacto where " & bus_contacto.a_str_filtros & " and id_usuario in (select id from seg_usuario where " & lstr_filtros & ") ")

        End If
        ' Internal users come from seg_usuario with the same status filters and the same
        ' "usuario-id" display field, so both tables share the usuario, id and nombre columns for
        ' the merge.
        ldtt_users = seg_usuario.f_dttseg_usuarios(lstr_filtros & "and seg_perfil_paraCliente=0 and seg_perfil_paraProveedor=0", "nombre", "  usuario+'-'+ cast(id as varchar(max)) as usuario,id,nombre", f_str_empresaActual)
        ldtt_recurrentes.Merge(ldtt_users)
        Dim ldtv_query As New DataView(ldtt_recurrentes)
        ' Distinct over usuario, id and nombre, so a user found both as a contact and as an
        ' internal user appears once in the dropdown.
        ldtt_result = ldtv_query.ToTable(True, "usuario", "id", "nombre")


        drp_tecnicos.DataSource = ldtt_result
        drp_tecnicos.DataTextField = "nombre" 'Nombre visable del combox
        drp_tecnicos.DataValueField = "id" 'valor no visible 
        drp_tecnicos.DataBind()
        ' Entry "0" is the placeholder that drp_tecnicos_SelectedIndexChanged ignores.
        drp_tecnicos.Items.Insert(0, New ListItem("-Seleccione-", "0"))

        ' Any earlier selection is discarded; both columns are untyped, so ids are stored as
        ' strings.
        a_dtt_tecnicos = New DataTable
        a_dtt_tecnicos.Columns.Add("tecnico")
        a_dtt_tecnicos.Columns.Add("id")

        ' The table was just recreated, so the row count is 0 and this block runs on every call,
        ' whatever p_bol_fecha is.
        If a_dtt_tecnicos.Rows.Count = 0 Or p_bol_fecha = True Then
            Dim ldat_fechacrea As Date

            ldat_fechacrea = Now.ToString("dd/MM/yyyy 00:00")


            Dim lstr_filtrosOT As String = IIf(Not Request.QueryString("d") = Nothing, IIf(Not Request.QueryString("id") = Nothing, "and [id_documento.ot]= " & Val(Request.QueryString("d")) & "and id=" & Val(Request.QueryString("id")), "and [id_documento.ot]= " & Val(Request.QueryString("d"))), "")

            lstr_filtrosOT += IIf(Not Request.QueryString("id") = Nothing, "and id=" & Val(Request.QueryString("id")), "")

            Dim ldtt_prog As DataTable = ort_programacion.f_dttort_programaciones(" desde_fh >=" & Quavavan.f_str_fechaBD_hora(ldat_fechacrea) & " and desde_fh<" & Quavavan.f_str_fechaBD_hora(ldat_fechacrea.AddDays(1)) & "  and id_tipoprogramacion in (3) and active=1 " & lstr_filtrosOT, "", "seg_usuario_nombre as nombre ,id_usuario as id,seg_usuario_usuario as usuario", "")
            Dim lint_idUsuarioAux As Integer = f_int_usuarioActual()
            Dim lstr_idCometnusero As String = ""
            Dim ldoc_documentoComentario As doc_documentoComentario
            Dim ldoc_docActual As doc_documentoComentario
            Dim ldoc_docAux As doc_documentoComentario = Nothing

            If Not Request.QueryString("d") = Nothing Then
                lstr_idCometnusero = Request.QueryString("d")
            ElseIf Not Request.QueryString("id") = Nothing Then
                lstr_idCometnusero = Request.QueryString("id")
            End If
            ldoc_docActual = New doc_documentoComentario(Integer.Parse(lstr_idCometnusero), f_int_usuarioActual())
            ldoc_docAux = New doc_documentoComentario(ldoc_docActual.a_int_id_documento, f_int_usuarioActual())

            ' The preselected user is added only if it appears among the candidates. An existing
            ' comment preselects its assigned user, or the current user when it has none. A new
            ' comment for the document in "d" preselects the current user.
            If Not Request.QueryString("id") = Nothing Then
                ldoc_documentoComentario = New doc_documentoComentario(Request.QueryString("id"), f_int_usuarioActual())
                If ldoc_documentoComentario.a_int_id_usuario > 0 Then
                    s_agregarTecnico(ldtt_result, ldoc_documentoComentario.a_int_id_usuario)
                Else
                    s_agregarTecnico(ldtt_result, lint_idUsuarioAux)
                End If
            ElseIf Not Request.QueryString("d") = Nothing Then

                s_agregarTecnico(ldtt_result, lint_idUsuarioAux)
            End If


        End If
        s_cargargrillatecnicos()
    End Sub

    ''' <summary>
    ''' Adds a user to a_dtt_tecnicos only when its id appears in t_dtt_tecnico, taking the shown
    ''' name from that table. If the current user 42 is not among the dropdown candidates, nothing
    ''' is added. a_dtt_tecnicos must already exist.
    ''' </summary>
    Private Sub s_agregarTecnico(ByVal t_dtt_tecnico As DataTable, ByVal t_int_idUsuarioActual As Integer)

        Dim lobj_Usuario As New capadatos.samm_datos.seg_usuario(t_int_idUsuarioActual, -1)
        ' The filter uses the id read back from seg_usuario rather than the argument itself.
        Dim ldat_view As New Data.DataView(t_dtt_tecnico, String.Format("id = {0}", lobj_Usuario.a_int_id), String.Empty, DataViewRowState.CurrentRows)

        If ldat_view.Count > 0 Then
            a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("tecnico") = ldat_view.Item(0).Item("nombre")
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id") = lobj_Usuario.a_int_id

        End If
    End Sub

    ''' <summary>
    ''' Replaces the chosen users with the single user of an active scheduling record, using the
    ''' record's id_usuario and seg_usuario_nombre. Nothing changes when no active record has that
    ''' id. The grid is not rebound here. a_dtt_tecnicos must already exist, because it is cleared
    ''' here, not created.
    ''' </summary>
    Public Sub s_enlazarDesdeProgramacion(p_int_idProgramacion As Integer)
        Dim ldtt_prog As DataTable = ort_programacion.f_dttort_programaciones("active = 1 and id = " & p_int_idProgramacion & " ", "", "desde_fh,hasta_fh,comentario,id_usuario id,seg_usuario_usuario usuario,seg_usuario_nombre nombre", f_str_empresaActual)
        If ldtt_prog.Rows.Count > 0 Then
            Dim ldrw As DataRow = ldtt_prog.Rows(0)

            'id de usuario relacionado con el técnico actual
            a_dtt_tecnicos.Clear()

            a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("tecnico") = ldrw.Item("nombre")
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id") = ldrw.Item("id")

        End If
    End Sub

    ''' <summary>
    ''' Keeps only letters, digits, "_" and "$" from the "nx" value so it forms a script
    ''' function-name suffix: "abc'); x(" becomes "abcx".
    ''' </summary>
    Private Function f_str_sufijoFuncion(ByVal p_str_sufijo As String) As String
        Dim lsb_nombre As New System.Text.StringBuilder()
        For Each lchr As Char In p_str_sufijo
            If Char.IsLetterOrDigit(lchr) OrElse lchr = "_"c OrElse lchr = "$"c Then lsb_nombre.Append(lchr)
        Next
        Return lsb_nombre.ToString()
    End Function

    ''' <summary>
    ''' Returns the id_tercero of the first contact row linked to the user, or 0 when the user has
    ''' no contact, because Nothing converts to 0 for an Integer.
    ''' </summary>
    Private Function f_int_obtenercliente(ByVal p_int_usuario As Integer) As Integer
        f_int_obtenercliente = Nothing
        Dim ldtt_contacto As DataTable
        Dim lstr_filtro As String = "id_usuario=" & p_int_usuario

        ldtt_contacto = ter_contacto.f_dttter_contactos(lstr_filtro, "", "id_tercero", "")
        If ldtt_contacto.Rows.Count > 0 Then
            f_int_obtenercliente = ldtt_contacto.Rows(0).Item("id_tercero")
        End If
    End Function

#End Region

End Class
End Namespace
