' Drives one equ_prestamo record through search, read-only, edit and duplicate modes inside a web
' user control. The inherited a_enu_estadoFormulario value picks the mode, and
' s_cambiarEstadoControles restyles, enables or requires fields to match it. s_enlazar loads a
' record by id, chooses between edit and read-only, and fills the fields. The save button either
' writes the record through s_guardarFormulario or hands a WHERE fragment from f_str_obtenerFiltro
' to the grid. lbl_mensaje carries validation messages between the save step and the click
' handler.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.Aplicacion
Imports samm_logica.comunes

Namespace samm_componentes
Partial Class controles_seg_equ_prestamo
    Inherits website.samm_web.formularioASCX


#Region "Propiedades"
    ''' <summary>
    ''' Set by s_enlazar and kept per request; false means the record's estadoPrestamo is 3, which
    ''' forces read-only display and shows the stored user name instead of a picker selection.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region



    ''' <summary>
    ''' Labels are filled only on the first request. The message label is cleared on every request
    ''' so that a message seen after saving comes from this postback only.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            s_inicializarControles()
        End If
        lbl_mensaje.Text = ""
    End Sub

    ''' <summary>
    ''' In modes 0 and 3 the record is saved; in mode 1 the current field values become a grid
    ''' filter. Any other mode does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If Me.a_enu_estadoFormulario = 0 Or Me.a_enu_estadoFormulario = 3 Then

            s_guardarFormulario()
            ' An empty message means the save passed the date and equipment checks. Errors from
            ' the data layer are thrown instead, so in both failure cases the grid refresh and the
            ' master page's upp_barra panel update are skipped.
            If lbl_mensaje.Text = "" Then
                Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf Me.a_enu_estadoFormulario = 1 Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    ''' <summary>
    ''' Turns the field help bubbles on or off to match the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If (chb_ayudaCampo.Checked = True) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

    Public Sub s_inicializarControles()
        lbl_prestamo.Text = Resources.res_metadata.equ_prestamo_prestamo
        lbl_prestamo_codigo.Text = Resources.res_metadata.equ_prestamo_prestamo_codigo
        lbl_id_usuario_entrego.Text = Resources.res_metadata.equ_prestamo_id_usuario_entrego
        lbl_fechaPrestamo_ff.Text = Resources.res_metadata.equ_prestamo_fechaprestamo_ff

        lbl_fechaCompromiso_ff.Text = Resources.res_metadata.equ_prestamo_fechacompromiso_ff

        lbl_notas.Text = Resources.res_metadata.equ_prestamo_notas

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' SQL fragment that limits the user picker to users whose cargo is marked esTecnico = 1;
        ' s_controlesEdicion binds the picker later with this filter in place.
        bus_usuario_entrego.a_str_filtros = " id_cargo in (select id from seg_cargo where esTecnico=1) "
        lbl_estados.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_prestamo_id_estadoprestamo")
        lbl_mensaje.Text = ""

    End Sub

    ''' <summary>
    ''' The base class runs first, then each mode applies its own CSS suffix (_blo, _bus or none)
    ''' and sets the enabled and required flags of the picker and date controls.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura) Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_prestamo.CssClass = "txt_formulario_blo"
            txt_prestamo_codigo.CssClass = "txt_formulario_blo"
            bus_usuario_entrego.CssClass = "_blo"
            fec_fechaPrestamo_ff.CssClass = "txt_fecha_blo"
            fec_fechaPrestamo_ff.CssClassHora = "txt_hora_blo"
            fec_fechaCompromiso_ff.CssClass = "txt_fecha_blo"
            fec_fechaCompromiso_ff.CssClassHora = "txt_hora_blo"
            txt_notas.CssClass = "txt_formulario_blo"
            bus_estados.CssClass = "_blo"
            bus_estados.a_bol_deshabilitar = True
            fec_fechaPrestamo_ff.a_bol_deshabilitar = True
            fec_fechaPrestamo_ff.a_bln_obligatorio = False
            bus_usuario_entrego.a_bol_deshabilitar = True
            bus_usuario_entrego.a_bln_obligatorio = False
        End If

        ' Search mode clears the fields and shows the upper-bound date controls, so each pair of
        ' date fields becomes a from/to range for f_str_obtenerFiltro.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda) Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_prestamo.CssClass = "txt_formulario_bus"
            txt_prestamo_codigo.CssClass = "txt_formulario_bus"
            bus_usuario_entrego.CssClass = "_bus"
            fec_fechaPrestamo_ff.CssClass = "txt_fecha_bus"
            fec_fechaPrestamo_ff.CssClassHora = "txt_hora_bus"
            fec_fechaCompromiso_ff.CssClass = "txt_fecha_bus"
            fec_fechaCompromiso_ff.CssClassHora = "txt_hora_bus"
            txt_notas.CssClass = "txt_formulario_bus"
            bus_estados.a_bol_deshabilitar = False
            fec_fechaPrestamo_ff.a_bol_deshabilitar = False
            bus_estados.CssClass = "_bus"
            fec_fechaPrestamo_ff.a_bln_obligatorio = False
            bus_usuario_entrego.a_bol_deshabilitar = False
            bus_usuario_entrego.a_bln_obligatorio = False
        End If

        ' Edit and duplicate share the same layout. The state picker stays disabled here, so the
        ' loan state is never chosen from this form while editing.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion _
             Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar) Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_prestamo.CssClass = "txt_formulario"
            txt_prestamo_codigo.CssClass = "txt_formulario"
            bus_usuario_entrego.CssClass = ""
            fec_fechaPrestamo_ff.CssClass = "txt_fecha"
            fec_fechaPrestamo_ff.CssClassHora = "txt_hora"
            fec_fechaCompromiso_ff.CssClass = "txt_fecha"
            fec_fechaCompromiso_ff.CssClassHora = "txt_hora"
            txt_notas.CssClass = "txt_formulario"
            bus_estados.CssClass = ""
            bus_estados.a_bol_deshabilitar = True

            fec_fechaPrestamo_ff.a_bln_obligatorio = True
            fec_fechaPrestamo_ff.a_bol_deshabilitar = False
            bus_usuario_entrego.a_bol_deshabilitar = False
            bus_usuario_entrego.a_bln_obligatorio = True

            ' When the loan date holds the midnight default, or the record is being duplicated, it
            ' is set to now. A copied record therefore never keeps the source's loan date.
            If fec_fechaPrestamo_ff.FechaSeleccionada = "#12:00:00 AM#" Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                fec_fechaPrestamo_ff.FechaSeleccionada = Date.Now
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the edit fields are cleared. The upper-bound search date controls keep their values.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_prestamo.Text = ""
        txt_prestamo_codigo.Text = ""
        bus_usuario_entrego.s_limpiar()
        fec_fechaPrestamo_ff.FechaSeleccionada = Nothing
        fec_fechaCompromiso_ff.FechaSeleccionada = Nothing
        txt_notas.Texto = ""
        lbl_mensaje.Text = ""
        bus_estados.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_prestamo.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less leave the form untouched. Otherwise the record is read for the current
    ''' user, and its uid and id are stored in inherited members that the save and duplicate paths
    ''' use.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If (p_int_idRegistro > 0) Then


            Dim obj_prestamo As New equ_prestamo(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = obj_prestamo.f_str_getUid()
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "equ_prestamo")
            ' Example: a record with estadoPrestamo 3 loads as not editable; a record with 1 or 2
            ' loads as editable.
            m_bol_registroEditable = IIf(obj_prestamo.a_int_id_estadoPrestamo = 3, False, True)

            ' Auxiliary data is loaded only for non-editable records, because only they show the
            ' user as plain text (a_str_usuario_entrego_aux) instead of a picker value.
            If (m_bol_registroEditable = False) Then
                obj_prestamo.f_str_enlazarAuxiliares()
            End If


            txt_prestamo.Text = obj_prestamo.a_str_prestamo
            txt_prestamo_codigo.Text = obj_prestamo.a_str_prestamo_codigo
            If (m_bol_registroEditable = True) Then
                bus_usuario_entrego.ValorSeleccionado = obj_prestamo.a_int_id_usuario_entrego
                bus_usuario_entrego.a_str_texto = ""
            Else
                bus_usuario_entrego.a_str_texto = obj_prestamo.a_str_usuario_entrego_aux
            End If

            fec_fechaPrestamo_ff.FechaSeleccionada = obj_prestamo.a_dat_fechaPrestamo_ff

            fec_fechaCompromiso_ff.FechaSeleccionada = obj_prestamo.a_dat_fechaCompromiso_ff

            txt_notas.Texto = obj_prestamo.a_str_notas

            ' Editable records open in edit mode when the user has edit rights; otherwise they
            ' open read-only, like every non-editable record.
            If (m_bol_registroEditable = True) Then
                If (Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                ElseIf (Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura
            End If


            ' This runs after the mode is assigned, so it has the final say on these two controls:
            ' state 2 locks the loan date and the user, and any other state unlocks them.
            If obj_prestamo.a_int_id_estadoPrestamo = 2 Then
                fec_fechaPrestamo_ff.a_bol_deshabilitar = True
                bus_usuario_entrego.a_bol_deshabilitar = True
            Else
                fec_fechaPrestamo_ff.a_bol_deshabilitar = False
                bus_usuario_entrego.a_bol_deshabilitar = False
            End If
            bus_estados.ValorSeleccionado = obj_prestamo.a_int_id_estadoPrestamo


        End If

    End Sub

    ''' <summary>
    ''' Copies the fields into an equ_prestamo object loaded for the selected id (0 for a new one).
    ''' It then inserts or updates, and reports validation failures through lbl_mensaje without
    ''' throwing.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim obj_prestamo As New equ_prestamo(a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual())
        Dim str_error As String = ""

        obj_prestamo.a_str_prestamo = txt_prestamo.Text
        obj_prestamo.a_str_prestamo_codigo = txt_prestamo_codigo.Text

        ' A new record, or one with no state, starts in state 1.
        If obj_prestamo.a_int_id = 0 Or obj_prestamo.a_int_id_estadoPrestamo = 0 Then
            obj_prestamo.a_int_id_estadoPrestamo = 1
        End If
        ' -1 means no user is selected, so the stored user is kept.
        If (bus_usuario_entrego.ValorSeleccionado <> -1) Then
            obj_prestamo.a_int_id_usuario_entrego = bus_usuario_entrego.ValorSeleccionado
        End If

        ' Empty date fields leave the object's existing dates unchanged.
        If (fec_fechaPrestamo_ff.Texto <> "") Then
            obj_prestamo.a_dat_fechaPrestamo_ff = fec_fechaPrestamo_ff.FechaSeleccionada
        End If

        If (fec_fechaCompromiso_ff.Texto <> "") Then
            obj_prestamo.a_dat_fechaCompromiso_ff = fec_fechaCompromiso_ff.FechaSeleccionada
        End If

        obj_prestamo.a_str_notas = txt_notas.Texto


        ' The insert path skips the date-order and equipment checks. When duplicating, the
        ' intermediate-table rows of a_int_idRegistroDuplicar are copied to the new id only if the
        ' insert succeeded.
        If (Me.a_int_idRegistroSeleccionado = 0) Then
            str_error = obj_prestamo.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)

            If str_error = "" AndAlso (Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar) Then
                f_str_duplicarRegistroEnIntermedias("equ_prestamo", a_int_idRegistroDuplicar, obj_prestamo.a_int_id, website.samm_web.web.f_int_usuarioActual(), website.samm_web.web.f_str_empresaActual("equ_prestamo"), website.samm_web.web.f_str_licencia(True))
            End If
        Else
            'antes de actualizar se checa que la fecha compromiso no 
            'sea anterior ni igual a la fecha prestamo
            If fec_fechaCompromiso_ff.FechaSeleccionada > (fec_fechaPrestamo_ff.FechaSeleccionada) Or fec_fechaCompromiso_ff.Texto = "01/01/190000:00" Then

                'validacion para que no guarde cuando no hay herramientas asociadas al prestamo
                Dim dtt_equipos As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("id_prestamo = " & obj_prestamo.a_int_id, String.Empty, "id", website.samm_web.web.f_str_empresaActual())

                'si no hay registro de herramienta devuelve cero
                If dtt_equipos.Rows.Count > 0 Then
                    ' An update needs at least one equ_prestamo_equipo row for this id and a
                    ' commitment date later than the loan date. An equal date fails, and so does
                    ' an earlier one.
                    str_error = obj_prestamo.f_strActualizar(Nothing)
                Else
                    'mensaje "debe agregar al menos una herramienta"
                    lbl_mensaje.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "requieridoAsociarHerramientas")
                End If
            Else
                'mensaje
                lbl_mensaje.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaInvalida_compromiso")

            End If

        End If

        ' Data-layer errors are thrown with the errorGuardar prefix. Validation failures leave
        ' str_error empty and fall through.
        If (str_error <> "") Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        Else
            ' After an insert the id changes, for example from 0 to 57. The new id is kept so the
            ' next save updates the record, and the controls are refreshed for it.
            If Me.a_int_idRegistroSeleccionado <> obj_prestamo.a_int_id Then
                Me.a_int_idRegistroSeleccionado = obj_prestamo.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the WHERE text from whatever search fields are filled. Starting from 1=1 lets every
    ''' clause begin with " and". Text fields use LIKE with single quotes doubled, so O'Hara becomes
    ''' like '%O''Hara%'.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_where As String = "1=1"
        If (Me.txt_prestamo.Text <> "") Then
            str_where += " and [prestamo] like '%" & Replace(Me.txt_prestamo.Text, "'", "''") & "%'"
        End If
        If (Me.txt_prestamo_codigo.Text <> "") Then
            str_where += " and [prestamo_codigo] like '%" & Replace(Me.txt_prestamo_codigo.Text, "'", "''") & "%'"
        End If
        ' -1 means no user is selected; the state filter, by contrast, applies only to values
        ' above 0.
        If (Me.bus_usuario_entrego.ValorSeleccionado <> -1) Then
            str_where += " and [id_usuario_entrego] =" & Me.bus_usuario_entrego.ValorSeleccionado
        End If
        If (fec_fechaPrestamo_ff.Texto <> "") Then
            ' The main date control gives the lower bound and its _bus twin the upper bound. Both
            ' are written as dd/MM/yyyy and read back with SQL Server style 103, which uses that
            ' same day-first order.
            str_where += " and [fechaPrestamo_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaPrestamo_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If (fec_fechaPrestamo_ff_bus.Texto <> "") Then
            str_where += " and [fechaPrestamo_ff] <= convert(smalldatetime, '" & Format(Me.fec_fechaPrestamo_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If (fec_fechaCompromiso_ff.Texto <> "") Then
            str_where += " and [fechaCompromiso_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaCompromiso_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If (fec_fechaCompromiso_ff_bus.Texto <> "") Then
            str_where += " and [fechaCompromiso_ff] <= convert(smalldatetime, '" & Format(Me.fec_fechaCompromiso_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If


        If (Me.txt_notas.Texto <> "") Then
            str_where += " and [notas] like '%" & Replace(Me.txt_notas.Texto, "'", "''") & "%'"
        End If
        If (Me.bus_estados.ValorSeleccionado > 0) Then
            str_where += " and [id_estadoPrestamo] =" & Me.bus_estados.ValorSeleccionado
        End If
        Return str_where
    End Function

    ''' <summary>
    ''' Help text goes inside single-quoted JavaScript calls. Click and focus show the bubble, and
    ''' blur and keypress hide the tbl_bocadillo element. The picker and date controls receive the
    ''' text through their own properties.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_prestamo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_prestamo_prestamo + "')"
        txt_prestamo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_prestamo_prestamo + "')"
        txt_prestamo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prestamo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_prestamo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_prestamo_prestamo_codigo + "')"
        txt_prestamo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_prestamo_prestamo_codigo + "')"
        txt_prestamo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prestamo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_usuario_entrego.textoBocadillo = Resources.res_campoAyuda.equ_prestamo_id_usuario_entrego
        fec_fechaPrestamo_ff.TextoBocadillo = Resources.res_campoAyuda.equ_prestamo_fechaprestamo_ff
        fec_fechaCompromiso_ff.TextoBocadillo = Resources.res_campoAyuda.equ_prestamo_fechacompromiso_ff
        txt_notas.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_prestamo_notas + "')"
        txt_notas.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_prestamo_notas + "')"
        txt_notas.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_notas.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Only the click and focus handlers are cleared. The blur and keypress handlers stay, and they
    ''' only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_prestamo.Attributes.Item("onclick") = ""
        txt_prestamo.Attributes.Item("onfocus") = ""
        txt_prestamo_codigo.Attributes.Item("onclick") = ""
        txt_prestamo_codigo.Attributes.Item("onfocus") = ""
        bus_usuario_entrego.textoBocadillo = ""
        fec_fechaPrestamo_ff.TextoBocadillo = ""
        fec_fechaCompromiso_ff.TextoBocadillo = ""
        txt_notas.Attributes.Item("onclick") = ""
        txt_notas.Attributes.Item("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Shows the from/to labels and the upper-bound date controls used by the range filters. Only
    ''' the loan-date upper bound is explicitly re-enabled.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_fechaPrestamo_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaPrestamo_ff_busA.Text = Resources.res_controles.a
        lbl_fechaPrestamo_ff_busDesde.Visible = True
        lbl_fechaPrestamo_ff_busA.Visible = True

        fec_fechaPrestamo_ff_bus.Visible = True

        lbl_fechaCompromiso_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCompromiso_ff_busA.Text = Resources.res_controles.a
        lbl_fechaCompromiso_ff_busDesde.Visible = True
        lbl_fechaCompromiso_ff_busA.Visible = True

        fec_fechaCompromiso_ff_bus.Visible = True
        fec_fechaPrestamo_ff_bus.a_bol_deshabilitar = False

    End Sub

    Private Sub s_ocultarControlesBusqueda()
        lbl_fechaPrestamo_ff_busDesde.Visible = False
        lbl_fechaPrestamo_ff_busA.Visible = False
        fec_fechaPrestamo_ff_bus.Visible = False
        lbl_fechaCompromiso_ff_busDesde.Visible = False
        lbl_fechaCompromiso_ff_busA.Visible = False
        fec_fechaCompromiso_ff_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Puts the user picker and the loan date in validation group "form" as required fields, and
    ''' binds the picker's options with the technician filter.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_usuario_entrego.a_str_grupoValidacion = "form"
        bus_usuario_entrego.a_bln_obligatorio = True
        bus_usuario_entrego.s_enlazar()
        fec_fechaPrestamo_ff.a_str_grupoValidacion = "form"
        fec_fechaPrestamo_ff.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' Only the user picker's required flag is removed; the loan date's flag is handled in
    ''' s_cambiarEstadoControles.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_usuario_entrego.a_bln_obligatorio = False
    End Sub

End Class
End Namespace
