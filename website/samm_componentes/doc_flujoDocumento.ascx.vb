' The control edits, searches and displays one document-flow record, with origin and destination
' subtypes, origin and result states, and replication options. Labels and the comment-replication
' dropdown are filled on first load. s_enlazar loads a record by id into the controls,
' s_guardarFormulario writes the controls back through doc_flujoDocumento, and f_str_obtenerFiltro
' turns them into a SQL WHERE fragment for the grid. The inherited a_enu_estadoFormulario drives
' the flow: s_cambiarEstadoControles restyles controls per state, and the save button either saves
' (insertar or duplicar) or filters the grid (buscar). m_bol_registroEditable, set during binding,
' decides whether the lookups carry ids or only display text.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes
Partial Class controles_seg_doc_flujoDocumento
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar, from Aplicacion.f_bol_registroEditable. When False, the lookups show
    ''' auxiliary text instead of selected ids, and the form is put into enlazar state. It is a
    ''' plain field, so it reflects only the request in which s_enlazar ran.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos Pagina"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels and dropdown items are built only on the first request. On postbacks they are
        ' expected to come back from the controls' own state, and the item-count guard in
        ' s_inicializarControles keeps a repeated call from adding duplicates.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

#End Region

#Region "Eventos Formulario"

    'Guardar Registro
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click

        ' In insertar or duplicar state the button saves. In buscar state it only refreshes the
        ' grid with a filter. In any other state, such as enlazar, it does nothing.
        ' s_guardarFormulario throws when the save fails, so the grid refresh and panel update
        ' below are then skipped.
        If a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then

            'Guardar el Formulario
            s_guardarFormulario()

            'Actualizar la fuente de datos de la grilla
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

            'Actualizar Panel
            Dim upp_panel As UpdatePanel = Page.Master.FindControl("upp_barra")
            ' Requires the master page to contain an UpdatePanel with id upp_barra. FindControl
            ' returns Nothing otherwise, and the Update call would then raise an exception.
            upp_panel.Update()

        Else
            If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
                ' The filter string travels as the command argument, with "ActualizaGrilla" as the
                ' command name, so the grid's handler can tell a search apart from the
                ' "guardarRegistro" refresh sent after a save.
                OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

            End If
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Toggles the client-side help bubbles. The attributes are changed on the server controls,
        ' so the change reaches the browser with the response to this postback.
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Propiedades"

#End Region

#Region "Metodos Generales"

    Sub s_inicializarControles()

        ' Some labels are read by key string through web.f_str_textoDesdeArchivoRecurso and others
        ' through the typed res_metadata properties. Both read from the same res_metadata
        ' resource.
        lbl_replicarAtributos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_flujodocumento_replicaratributos")

        lbl_flujoDocumento.Text = res_metadata.doc_flujodocumento_flujodocumento
        lbl_flujoDocumento_codigo.Text = res_metadata.doc_flujodocumento_flujodocumento_codigo
        lbl_restrictivo.Text = res_metadata.doc_flujodocumento_restrictivo
        lbl_id_subtipoDocumento_origen.Text = res_metadata.doc_flujodocumento_id_subtipodocumento_origen
        lbl_id_subtipoDocumento_destino.Text = res_metadata.doc_flujodocumento_id_subtipodocumento_destino
        lbl_id_estadoTipoDocumento_origen.Text = res_metadata.doc_flujodocumento_id_estadotipodocumento_origen
        lbl_id_estadoTipoDocumento_resultado.Text = res_metadata.doc_flujodocumento_id_estadotipodocumento_resultado
        lbl_replicarItems.Text = res_metadata.doc_flujodocumento_replicaritems
        lbl_replicarItemsActividades.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_flujodocumento_replicaritemsactividades")

        vlsFormulario.HeaderText = res_mensajes.camposObligatorios


        ' Items are added only while the list is empty. Each item's value is the integer of an
        ' enu_replicarComentario member, and its text is the res_etiquetas_doc entry keyed by that
        ' member's name. s_limpiarControles selects "0" and s_guardarFormulario reads the value
        ' back with CInt, so both rely on these integer values. The order of the calls is the
        ' order shown in the list.
        If drp_comentario.Items.Count = 0 Then
            Dim itm_comentariosUsuario As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", enu_replicarComentario.comentariosSobreMaterial.ToString()), CType(enu_replicarComentario.comentariosSobreMaterial, Integer).ToString())
            drp_comentario.Items.Add(itm_comentariosUsuario)

            itm_comentariosUsuario = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", enu_replicarComentario.comentariosSobreSolicitud.ToString()), CType(enu_replicarComentario.comentariosSobreSolicitud, Integer).ToString())
            drp_comentario.Items.Add(itm_comentariosUsuario)

            itm_comentariosUsuario = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", enu_replicarComentario.comentariosEnDocumento.ToString()), CType(enu_replicarComentario.comentariosEnDocumento, Integer).ToString())
            drp_comentario.Items.Add(itm_comentariosUsuario)

            itm_comentariosUsuario = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", enu_replicarComentario.todosLosComentarios.ToString()), CType(enu_replicarComentario.todosLosComentarios, Integer).ToString())
            drp_comentario.Items.Add(itm_comentariosUsuario)

            itm_comentariosUsuario = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", enu_replicarComentario.ninguno.ToString()), CType(enu_replicarComentario.ninguno, Integer).ToString())
            drp_comentario.Items.Add(itm_comentariosUsuario)
        End If

        lbl_replicaComentario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_flujodocumento_replicarcomentario")

    End Sub

    ''' <summary>
    ''' The base implementation runs first, so the CSS classes set here override whatever it
    ''' applied. The three branches test disjoint states. enlazar gets the *_blo classes, buscar
    ''' gets the *_bus classes, and insertar or duplicar get the plain classes. Any other state
    ''' keeps the base styling.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.enlazar Then

            s_ocultarControlesBusqueda()

            txt_flujoDocumento.CssClass = "txt_formulario_blo"
            txt_flujoDocumento_codigo.CssClass = "txt_formulario_blo"
            rbl_restrictivo.CssClass = "rbl_blo"
            rbl_replicarAtributos.CssClass = "rbl_blo"
            bus_subtipoDocumento_origen.CssClass = "_blo"
            bus_subtipoDocumento_destino.CssClass = "_blo"
            bus_estadoTipoDocumento_origen.CssClass = "_blo"
            bus_estadoTipoDocumento_resultado.CssClass = "_blo"
            drp_replicarItems.CssClass = "drp_blo"
            drp_replicarItemsActividades.CssClass = "drp_blo"
            drp_comentario.CssClass = "drp_blo"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then

            ' Clearing before switching to search keeps values from a previously bound record from
            ' silently becoming conditions in f_str_obtenerFiltro.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_flujoDocumento.CssClass = "txt_formulario_bus"
            txt_flujoDocumento_codigo.CssClass = "txt_formulario_bus"
            rbl_restrictivo.CssClass = "rbl_bus"
            rbl_replicarAtributos.CssClass = "rbl_bus"
            bus_subtipoDocumento_origen.CssClass = "_bus"
            bus_subtipoDocumento_destino.CssClass = "_bus"
            bus_estadoTipoDocumento_origen.CssClass = "_bus"
            bus_estadoTipoDocumento_resultado.CssClass = "_bus"
            drp_replicarItems.CssClass = "drp_bus"
            drp_replicarItemsActividades.CssClass = "drp_bus"
            drp_comentario.CssClass = "drp_bus"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then

            s_ocultarControlesBusqueda()

            txt_flujoDocumento.CssClass = "txt_formulario"
            txt_flujoDocumento_codigo.CssClass = "txt_formulario"
            rbl_restrictivo.CssClass = "rbl"
            rbl_replicarAtributos.CssClass = "rbl"
            bus_subtipoDocumento_origen.CssClass = ""
            bus_subtipoDocumento_destino.CssClass = ""
            bus_estadoTipoDocumento_origen.CssClass = ""
            bus_estadoTipoDocumento_resultado.CssClass = ""
            drp_replicarItems.CssClass = "drp"
            drp_replicarItemsActividades.CssClass = "drp"
            drp_comentario.CssClass = "drp"

        End If

    End Sub

    ''' <summary>
    ''' Setting a list control's SelectedValue to Nothing clears its selection, so the radio lists
    ''' end up with no choice. Assigning "0" to the dropdowns requires each to hold an item with
    ''' value "0", otherwise ASP.NET raises ArgumentOutOfRangeException. The lookups clear
    ''' themselves through s_limpiar, which f_str_obtenerFiltro and s_guardarFormulario expect to
    ''' leave ValorSeleccionado at -1 for "nothing chosen".
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_flujoDocumento.Text = ""
        txt_flujoDocumento_codigo.Text = ""
        rbl_restrictivo.SelectedValue = Nothing
        rbl_replicarAtributos.SelectedValue = Nothing
        bus_subtipoDocumento_origen.s_limpiar()
        bus_subtipoDocumento_destino.s_limpiar()
        bus_estadoTipoDocumento_origen.s_limpiar()
        bus_estadoTipoDocumento_resultado.s_limpiar()
        drp_replicarItems.SelectedValue = "0"
        drp_replicarItemsActividades.SelectedValue = "0"
        drp_comentario.SelectedValue = "0"

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Sets focus by the text box's client id, so the first field of the form is active when
        ' the control is shown.
        SetFocus(txt_flujoDocumento.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or below are ignored and leave every control untouched. For a positive id, the
    ''' record is loaded for the current user and its uid drives the editability check. The fields
    ''' are copied into the controls, and the form state is chosen from editability and the
    ''' inherited permission flags.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then

            Dim doc_flujoDeDocumento As New doc_flujoDocumento(p_int_idRegistro, web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid, together with the table name "doc_flujoDocumento", is what
            ' Aplicacion.f_bol_registroEditable uses to decide editability.
            a_str_uid = doc_flujoDeDocumento.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_flujoDocumento")

            If Not m_bol_registroEditable Then
                ' Only non-editable records need the auxiliary display texts, because the lookups
                ' then show text rather than a selectable id.
                doc_flujoDeDocumento.f_str_enlazarAuxiliares()
            End If

            txt_flujoDocumento.Text = doc_flujoDeDocumento.a_str_flujoDocumento
            txt_flujoDocumento_codigo.Text = doc_flujoDeDocumento.a_str_flujoDocumento_codigo
            ' Booleans are mapped to the radio values "1" and "0". s_guardarFormulario converts
            ' them back with CType, where VB turns "1" into True and "0" into False, and
            ' f_str_obtenerFiltro inserts them into SQL as is.
            If doc_flujoDeDocumento.a_bol_restrictivo Then
                rbl_restrictivo.SelectedValue = "1"
            Else
                rbl_restrictivo.SelectedValue = "0"
            End If
            If doc_flujoDeDocumento.a_bol_replicarAtributos Then
                rbl_replicarAtributos.SelectedValue = "1"
            Else
                rbl_replicarAtributos.SelectedValue = "0"
            End If
            ' Worked case: for an editable record with origin subtype 7, the lookup receives
            ' ValorSeleccionado 7 and empty text. For a read-only record, it receives only the
            ' _aux text and no id. The same pattern repeats for the three lookups below.
            If m_bol_registroEditable Then
                bus_subtipoDocumento_origen.ValorSeleccionado = doc_flujoDeDocumento.a_int_id_subtipoDocumento_origen
                bus_subtipoDocumento_origen.a_str_texto = ""
            Else
                bus_subtipoDocumento_origen.a_str_texto = doc_flujoDeDocumento.a_str_subtipoDocumento_origen_aux
            End If

            If m_bol_registroEditable Then
                bus_subtipoDocumento_destino.ValorSeleccionado = doc_flujoDeDocumento.a_int_id_subtipoDocumento_destino
                bus_subtipoDocumento_destino.a_str_texto = ""
            Else
                bus_subtipoDocumento_destino.a_str_texto = doc_flujoDeDocumento.a_str_subtipoDocumento_destino_aux
            End If

            If m_bol_registroEditable Then
                bus_estadoTipoDocumento_origen.ValorSeleccionado = doc_flujoDeDocumento.a_int_id_estadoTipoDocumento_origen
                bus_estadoTipoDocumento_origen.a_str_texto = ""
            Else
                bus_estadoTipoDocumento_origen.a_str_texto = doc_flujoDeDocumento.a_str_estadoTipoDocumento_origen_aux
            End If

            If m_bol_registroEditable Then
                bus_estadoTipoDocumento_resultado.ValorSeleccionado = doc_flujoDeDocumento.a_int_id_estadoTipoDocumento_resultado
                bus_estadoTipoDocumento_resultado.a_str_texto = ""
            Else
                bus_estadoTipoDocumento_resultado.a_str_texto = doc_flujoDeDocumento.a_str_estadoTipoDocumento_resultado_aux
            End If

            ' An editable record that the user may edit is put into insertar state, so the fields
            ' become editable and the save button saves. s_guardarFormulario then updates rather
            ' than inserts, because a_int_idRegistroSeleccionado is already positive. Without edit
            ' rights, or for a non-editable record, the state is enlazar.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.enlazar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.enlazar
            End If

            ' The integer values are converted implicitly to strings for SelectedValue. Each
            ' stored value must match an item in the dropdown, otherwise assigning it raises an
            ' exception.
            drp_replicarItems.SelectedValue = doc_flujoDeDocumento.a_int_replicarItems
            drp_replicarItemsActividades.SelectedValue = doc_flujoDeDocumento.a_int_replicarItemsActividades
            drp_comentario.SelectedValue = doc_flujoDeDocumento.a_int_replicarComentario

        End If

    End Sub

    ''' <summary>
    ''' The record is loaded by the current selected id, and the control values are then laid over
    ''' it. A selected id of 0 inserts a new record, and any other id updates. Radio lists with no
    ''' choice and lookups at -1 leave the loaded values in place. For example, editing record 5
    ''' with the origin lookup cleared keeps the stored origin subtype id.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim doc_flujoDeDocumento As New doc_flujoDocumento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        Dim str_error As String = ""

        doc_flujoDeDocumento.a_str_flujoDocumento = txt_flujoDocumento.Text
        doc_flujoDeDocumento.a_str_flujoDocumento_codigo = txt_flujoDocumento_codigo.Text
        If rbl_restrictivo.SelectedValue <> Nothing Then
            doc_flujoDeDocumento.a_bol_restrictivo = CType(rbl_restrictivo.SelectedValue, Boolean)
        End If
        If rbl_replicarAtributos.SelectedValue <> Nothing Then
            doc_flujoDeDocumento.a_bol_replicarAtributos = CType(rbl_replicarAtributos.SelectedValue, Boolean)
        End If
        If bus_subtipoDocumento_origen.ValorSeleccionado <> -1 Then
            doc_flujoDeDocumento.a_int_id_subtipoDocumento_origen = bus_subtipoDocumento_origen.ValorSeleccionado
        End If
        If bus_subtipoDocumento_destino.ValorSeleccionado <> -1 Then
            doc_flujoDeDocumento.a_int_id_subtipoDocumento_destino = bus_subtipoDocumento_destino.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento_origen.ValorSeleccionado <> -1 Then
            doc_flujoDeDocumento.a_int_id_estadoTipoDocumento_origen = bus_estadoTipoDocumento_origen.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento_resultado.ValorSeleccionado <> -1 Then
            doc_flujoDeDocumento.a_int_id_estadoTipoDocumento_resultado = bus_estadoTipoDocumento_resultado.ValorSeleccionado
        End If
        doc_flujoDeDocumento.a_int_replicarItems = CInt(drp_replicarItems.SelectedValue)
        doc_flujoDeDocumento.a_int_replicarItemsActividades = CInt(drp_replicarItemsActividades.SelectedValue)
        doc_flujoDeDocumento.a_int_replicarComentario = CInt(drp_comentario.SelectedValue)

        If a_int_idRegistroSeleccionado = 0 Then

            ' In duplicar state, a successful insert is followed by copying the intermediate-table
            ' rows of a_int_idRegistroDuplicar onto the new record's a_int_id. The new id is known
            ' only after f_strInsertar returns, so the copy must come after the insert.
            str_error = doc_flujoDeDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

            If str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_flujoDocumento", a_int_idRegistroDuplicar, doc_flujoDeDocumento.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("doc_flujoDocumento"), web.f_str_licencia(True))
            End If

        Else

            str_error = doc_flujoDeDocumento.f_strActualizar(Nothing)

        End If

        ' Failures are reported as a non-empty string and turned into an exception prefixed with
        ' res_mensajes.errorGuardar. The exception propagates to the caller, imbGuardar_Click,
        ' which does not catch it.
        If str_error <> "" Then
            Throw New Exception(res_mensajes.errorGuardar + str_error)
        End If

        ' After an insert the object carries its new id. Storing it makes the next save an update
        ' instead of a second insert. Example: the selected id is 0, the insert assigns 42, the
        ' field becomes 42, and the controls are restyled for the current state.
        If a_int_idRegistroSeleccionado <> doc_flujoDeDocumento.a_int_id Then
            a_int_idRegistroSeleccionado = doc_flujoDeDocumento.a_int_id
            s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Starts from "1=1" so that each condition can be appended uniformly with " and ". Text fields
    ''' become LIKE '%…%' patterns with single quotes doubled. Radio lists and lookups become
    ''' equality tests, and unset ones (empty or -1) are skipped. Example: name ab'c, restrictivo 1
    ''' and origin subtype 7 give "1=1 and [flujoDocumento] like '%ab''c%' and [restrictivo] = 1 and
    ''' [id_subtipoDocumento_origen] =7".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim str_filtro As String = "1=1"

        If txt_flujoDocumento.Text <> "" Then
            str_filtro = str_filtro & " and [flujoDocumento] like '%" & txt_flujoDocumento.Text.Replace("'", "''") & "%'"
        End If
        If txt_flujoDocumento_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [flujoDocumento_codigo] like '%" & txt_flujoDocumento_codigo.Text.Replace("'", "''") & "%'"
        End If
        If rbl_restrictivo.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [restrictivo] = " & rbl_restrictivo.SelectedValue
        End If
        If rbl_replicarAtributos.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [replicarAtributos] = " & rbl_replicarAtributos.SelectedValue
        End If
        If bus_subtipoDocumento_origen.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_subtipoDocumento_origen] =" & CStr(bus_subtipoDocumento_origen.ValorSeleccionado)
        End If
        If bus_subtipoDocumento_destino.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_subtipoDocumento_destino] =" & CStr(bus_subtipoDocumento_destino.ValorSeleccionado)
        End If
        If bus_estadoTipoDocumento_origen.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_estadoTipoDocumento_origen] =" & CStr(bus_estadoTipoDocumento_origen.ValorSeleccionado)
        End If
        If bus_estadoTipoDocumento_resultado.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_estadoTipoDocumento_resultado] =" & CStr(bus_estadoTipoDocumento_resultado.ValorSeleccionado)
        End If

        Return str_filtro

    End Function

#Region "Ayuda"

    ''' <summary>
    ''' The help text is inserted into a single-quoted JavaScript string passed to the page's
    ''' s_mostrarBocadillo function, which receives the event and the text on click and focus. Text
    ''' boxes hide the bubble through ocultar on blur and keypress. The radio lists and dropdowns
    ''' instead set document.onmousedown to null while the pointer is over them and restore
    ''' ocultar_bocadillo when it leaves. The lookup controls take their help text through
    ''' textoBocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        'FLUJODOCUMENTO

        txt_flujoDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_flujoDocumento") & "')"
        txt_flujoDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_flujoDocumento") & "')"
        txt_flujoDocumento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_flujoDocumento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'FLUJODOCUMENTOCODIGO
        txt_flujoDocumento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_flujoDocumento_codigo") & "')"
        txt_flujoDocumento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_flujoDocumento_codigo") & "')"
        txt_flujoDocumento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_flujoDocumento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'RESTRICTIVO
        rbl_restrictivo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_restrictivo") & "')"
        rbl_restrictivo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_restrictivo") & "')"
        rbl_restrictivo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_restrictivo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'REPLICARATRIBUTOS
        rbl_replicarAtributos.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicaratributos") & "')"
        rbl_replicarAtributos.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicaratributos") & "')"
        rbl_replicarAtributos.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_replicarAtributos.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'SUBTIPODOCUMENTO ORIGEN        
        bus_subtipoDocumento_origen.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_id_subtipoDocumento_origen")

        'SUBTIPODOCUMENTO DESTINO        
        bus_subtipoDocumento_destino.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_id_subtipoDocumento_destino")

        'ESTADO TIPO DOCUMENTO ORIGEN       
        bus_estadoTipoDocumento_origen.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujoDocumento_id_estadoTipoDocumento_origen")

        'ESTADO TIPO DOCUMENTO RESULTADO      
        bus_estadoTipoDocumento_resultado.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_id_estadotipodocumento_resultado")

        'REPLICARITEMS
        drp_replicarItems.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicaritems") & "')"
        drp_replicarItems.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicaritems") & "')"
        drp_replicarItems.Attributes("onmouseover") = "document.onmousedown = null;"
        drp_replicarItems.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'REPLICARITEMSACTIVIDADES
        drp_replicarItemsActividades.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicaritemsactividades") & "')"
        drp_replicarItemsActividades.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicaritemsactividades") & "')"
        drp_replicarItemsActividades.Attributes("onmouseover") = "document.onmousedown = null;"
        drp_replicarItemsActividades.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'REPLICARCOMENTARIO
        drp_comentario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicarcomentario") & "')"
        drp_comentario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_flujodocumento_replicarcomentario") & "')"
        drp_comentario.Attributes("onmouseover") = "document.onmousedown = null;"
        drp_comentario.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Empties only the onclick and onfocus handlers and the lookups' textoBocadillo. The onblur,
    ''' onkeypress, onmouseover and onmouseout handlers set by establecerToolTipAyuda stay in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_flujoDocumento.Attributes("onclick") = ""
        txt_flujoDocumento.Attributes("onfocus") = ""
        txt_flujoDocumento_codigo.Attributes("onclick") = ""
        txt_flujoDocumento_codigo.Attributes("onfocus") = ""
        rbl_restrictivo.Attributes("onclick") = ""
        rbl_restrictivo.Attributes("onfocus") = ""
        rbl_replicarAtributos.Attributes("onclick") = ""
        rbl_replicarAtributos.Attributes("onfocus") = ""
        bus_subtipoDocumento_origen.textoBocadillo = ""
        bus_subtipoDocumento_destino.textoBocadillo = ""
        bus_estadoTipoDocumento_origen.textoBocadillo = ""
        bus_estadoTipoDocumento_resultado.textoBocadillo = ""
        drp_replicarItems.Attributes("onclick") = ""
        drp_replicarItems.Attributes("onfocus") = ""
        drp_replicarItemsActividades.Attributes("onclick") = ""
        drp_replicarItemsActividades.Attributes("onfocus") = ""
        drp_comentario.Attributes("onclick") = ""
        drp_comentario.Attributes("onfocus") = ""

    End Sub

#End Region

    '1. aca van los metodos que muestran y ocultan los campos de busqueda avanzada
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Called from s_cambiarEstadoControles in enlazar, insertar and duplicar states. Its
    ''' counterpart s_mostrarControlesBusqueda is called in buscar state. Both have empty bodies, so
    ''' these calls currently change nothing.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Makes the origin and result state lookups mandatory in validation group "form", while the
    ''' origin and destination subtype lookups stay optional.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_estadoTipoDocumento_origen.a_str_grupoValidacion = "form"
        bus_estadoTipoDocumento_origen.a_bln_obligatorio = True

        bus_estadoTipoDocumento_resultado.a_str_grupoValidacion = "form"
        bus_estadoTipoDocumento_resultado.a_bln_obligatorio = True

        bus_subtipoDocumento_destino.a_bln_obligatorio = False
        bus_subtipoDocumento_origen.a_bln_obligatorio = False
    End Sub
    ''' <summary>
    ''' Drops the mandatory flag on all four lookups, including the two state lookups that
    ''' s_controlesEdicion marks as required.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_estadoTipoDocumento_origen.a_bln_obligatorio = False
        bus_estadoTipoDocumento_resultado.a_bln_obligatorio = False

        bus_subtipoDocumento_destino.a_bln_obligatorio = False
        bus_subtipoDocumento_origen.a_bln_obligatorio = False
    End Sub

#End Region

End Class
End Namespace
