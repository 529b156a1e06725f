' Runs a popup for creating, editing, repeating and cancelling one technician scheduling entry
' (ort_programacion), optionally tied to a work order (OT). The popup hands over a parameter
' string. On a postback, Page_Load compares it with the one already loaded; when they differ, it
' relabels the controls and calls s_enlazarProgramacion, which chooses new-entry or edit mode from
' the shape of the string. The mode flag, the entry id, the loaded parameter and whether a
' rescheduling reason applies live in ViewState, so they survive postbacks. Save, repeat and
' cancel call the Programacion logic, show any crossing entries as messages, and close the popup
' through OnAceptar only when no message is left.
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.Programacion

Imports System.Globalization

Imports System.Data
Imports samm_logica.Miscelanea

Namespace samm_componentes
Partial Class controles_ort_pop_detalleProgramacion
    Inherits Componente

    ''' <summary>
    ''' Plain fields that hold no value across postbacks; they are only meaningful within the
    ''' request in which s_enlazarProgramacion fills them and hands them to
    ''' s_verificarFechaSugerida, s_cargarControlesNuevo or s_cargarControlesEdicion.
    ''' </summary>
    Private m_dat_fechaSeleccionada As DateTime
    Private m_int_idtecnico As Integer

    ''' <summary>
    ''' True while the popup is showing a not-yet-saved entry. The save click uses it to choose
    ''' between adding and editing. Before the first Set, ViewState returns Nothing, which converts
    ''' to False.
    ''' </summary>
    Public Property m_bln_nuevo() As Boolean
        Get
            Return ViewState("m_bln_nuevo")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bln_nuevo") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the entry being edited. It reads 0 before it is set, is set to -1 after a successful
    ''' repeat and to 0 after a cancel.
    ''' </summary>
    Public Property m_int_idProgramacion() As Integer
        Get
            Return ViewState("m_int_idProgramacion")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idProgramacion") = value
        End Set
    End Property

    ''' <summary>
    ''' The parameter most recently bound. Page_Load rebinds only when the popup's parameter differs
    ''' from it, so ordinary postbacks inside the popup keep the user's edits.
    ''' </summary>
    Public Property m_str_parametroCargado() As String
        Get
            Return ViewState("m_str_parametroCargado")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_parametroCargado") = value
        End Set
    End Property

    ''' <summary>
    ''' Set by s_enlazarMotivoReagendamiento. Read by the drag-reschedule path, the document
    ''' selector and the client script attribute, to decide whether a later date or a different OT
    ''' must reveal the reschedule-reason row.
    ''' </summary>
    Public Property m_bol_aplicaMotivoReagendamiento() As Boolean
        Get
            Return ViewState("m_bol_aplicaMotivoReagendamiento")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_aplicaMotivoReagendamiento") = value
        End Set
    End Property

    ''' <summary>
    ''' Resets both reason selectors to no selection (-1) and the hidden mandatory flag to 0 before
    ''' storing the new parameter. Values from a previously shown entry therefore cannot carry over
    ''' once the next Page_Load rebinds.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        busMotivo.ValorSeleccionado = -1
        busMotivoReagendamiento.ValorSeleccionado = -1
        hdd_obligatorio.Value = 0
        a_obj_pop.a_str_parametro = p_str

    End Sub

    Private Sub s_inicializarControles()
        lbl_documento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot")
        Label5.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechalimite_fh")
        Label7.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechasugerida_fh")

        lbl_tecnico.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
        lbl_tipoServicio.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_tiposervicio_tiposervicio")
        lbl_zona.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
        lbl_equipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo")
        lbl_serialEquipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial")
        lbl_tercero.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
        lbl_sucursal.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")

        Label4.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoDisponibilidad")
        Label3.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_id_usuario")
        Label2.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_desde_fh")
        Label1.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_duracion")
        lbl.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_comentario")
        ' The "(+)"/"(-)" prefix mirrors whether the document row is currently hidden through its
        ' style attribute; lkb_documento_Click toggles the same pair.
        Me.lkb_documento.Text = IIf(Me.tr_documento.Attributes("style") = "display:none", "(+)", "(-)") & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "agregarDocumento")

        busTecnicos.a_str_filtros = "habilitado=1 AND seg_cargo_esTecnico=1"

    End Sub

    Private Sub s_enlazarProgramacion(ByVal p_str As String)
        ' Five underscore-separated parts mean a new entry picked from the calendar grid: day
        ' offset, hours, minutes, a base date written day/month/year, and technician id. Any other
        ' shape is treated as an existing entry id.
        If p_str.Split("_").Length = 5 Then
            'si entra aca, es un grupo de check, entre códigos hay dos o más registrado por celda
            m_bln_nuevo = True

            ' The base date is split on "/" and passed as year, month, day, so the text must be
            ' day-first. For the parts 2, 8 and 30, the start becomes the base date plus two days
            ' at 08:30.
            m_dat_fechaSeleccionada = New DateTime(p_str.Split("_")(3).Split("/")(2), p_str.Split("_")(3).Split("/")(1), p_str.Split("_")(3).Split("/")(0))
            m_dat_fechaSeleccionada = m_dat_fechaSeleccionada.AddDays(p_str.Split("_")(0))
            m_dat_fechaSeleccionada = m_dat_fechaSeleccionada.AddHours(p_str.Split("_")(1))
            m_dat_fechaSeleccionada = m_dat_fechaSeleccionada.AddMinutes(p_str.Split("_")(2))
            m_int_idtecnico = p_str.Split("_")(4)
            ' Must run before s_cargarControlesNuevo, because it may push the start to the end of
            ' an overlapping entry and s_cargarControlesNuevo copies the start into the calendar.
            s_verificarFechaSugerida()
            s_cargarControlesNuevo()
        Else
            ' Accepted shapes are "id", "id|technician" and "id|technician|yyyy-MM-dd HH:mm". With
            ' only the id, the technician is 0 and the stored technician stays selected.
            Dim arr_infoAdicional = p_str.Split("|")
            Dim datFechaContexto As DateTime = Nothing
            If arr_infoAdicional.Length >= 2 Then
                ' Parte infoAdicional: Id del tecnico (arr_infoAdicional(1)), fecha al momento de abrir pop (arr_infoAdicional(2))
                m_int_idProgramacion = arr_infoAdicional(0)
                m_int_idtecnico = arr_infoAdicional(1)
            Else
                m_int_idProgramacion = p_str
                m_int_idtecnico = 0
            End If
            ' The third part is parsed with an exact invariant format. If parsing fails, the
            ' context date stays DateTime.MinValue, and the drag-reschedule step below is skipped.
            If arr_infoAdicional.Length = 3 Then
                DateTime.TryParseExact(arr_infoAdicional(2), "yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture, DateTimeStyles.None, datFechaContexto)
            End If

            ' s_cargarControlesEdicion sets m_bol_aplicaMotivoReagendamiento, so it has to run
            ' before s_establecerReagendamientoArrastre reads that flag.
            s_cargarControlesEdicion()
            s_mostrarEsconderChecks(p_str)
            Me.s_enlazarMotivo()

            If datFechaContexto <> DateTime.MinValue Then
                s_establecerReagendamientoArrastre(datFechaContexto)
            End If

        End If

        ' Both modes end by binding the document selector and refreshing the working-hours label.
        bus_documento.s_enlazar()
        Me.s_diaLaboralNormal()

        a_obj_pop.a_int_arriba = 0

        ' Remembering the parameter here is what keeps Page_Load from rebinding on the next
        ' postback with the same parameter.
        m_str_parametroCargado = p_str

    End Sub

    ''' <summary>
    ''' Applies a drag-and-drop move to a later slot. An earlier or equal target leaves the form
    ''' untouched. The duration comes from the slider text read as an invariant number, falling back
    ''' to the stored duration when that text is not numeric. The end label is target plus duration
    ''' as HH:mm: a target of 10:00 with 1.5 hours shows 11:30, and a target of 23:00 with 2 hours
    ''' shows 01:00 because only the time of day is kept.
    ''' </summary>
    Private Sub s_establecerReagendamientoArrastre(ByVal p_dat_fechaDestino As DateTime)
        Dim obj_programacion = New ort_programacion(m_int_idProgramacion, samm_web.web.f_int_usuarioActual)
        Dim lng_duracion As Double = obj_programacion.a_dbl_duracion

        If p_dat_fechaDestino > obj_programacion.a_dat_desde_fh Then
            Dim dbl_duracion As Double
            ' Si no se puede convertir, se conserva la duración grabada en lng_duracion
            If (Double.TryParse(slider1.Slider2txt, NumberStyles.Number, CultureInfo.InvariantCulture, dbl_duracion)) Then
                lng_duracion = dbl_duracion
            End If

            ' Estableciendo la fecha y hora (del slider) de la programación
            fec_diaPuntual.FechaSeleccionada = p_dat_fechaDestino
            Me.slider1.txt_horaFintxt = p_dat_fechaDestino.AddHours(lng_duracion).TimeOfDay.ToString.Substring(0, 5)

            ' When a rescheduling reason applies, the reason row is revealed and the hidden field
            ' set to 1 for the client-side check; otherwise both are cleared.
            If m_bol_aplicaMotivoReagendamiento Then
                tr_motivoReagenda.Attributes("style") = "display:''"
                hdd_obligatorio.Value = 1
            Else
                tr_motivoReagenda.Attributes("style") = "display:none"
                hdd_obligatorio.Value = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the entry's scheduling type and loads the cancellation reasons configured for it. With
    ''' at least one reason, the selector is filtered to an "id in (a,b,c)" list, its mandatory flag
    ''' comes from the per-type configuration, and the cancel panel is shown. With none, the
    ''' selector is disabled, optional and hidden. Rows(0) requires that the entry exists.
    ''' </summary>
    Sub s_enlazarMotivo()
        Dim dt_programacion As DataTable = ort_programacion.f_dttort_programaciones("id = " & m_int_idProgramacion, "", "id_tipoProgramacion", f_str_empresaActual())
        Dim dt_motivos As DataTable = ort_tipoProgramacion_motivoCancelacion.f_dtt_obtenerXTipoProgramacion(dt_programacion.Rows(0)("id_tipoProgramacion"), f_str_empresaActual())
        If dt_motivos.Rows.Count > 0 Then
            ' Hay motivos asociados a la cancelación, usando ellos.
            busMotivo.a_str_filtros = " id in (" & f_str_campoToComas(dt_motivos, "id_motivoCancelacion", ",") & ")"
            busMotivo.a_bol_deshabilitar = False
            busMotivo.a_bln_obligatorio = f_bol_motivoCancelacionObligatorio(dt_programacion.Rows(0)("id_tipoProgramacion"), f_str_empresaActual("gen_config"))
            busMotivo.s_enlazar()
            pnlCancelar.Visible = True
        Else
            ' No hay motivos asociados a la cancelación, no debe cargar la data.
            busMotivo.a_bol_deshabilitar = True
            busMotivo.a_bln_obligatorio = False
            pnlCancelar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Decides whether rescheduling needs a reason. It applies when the type has reasons
    ''' configured, or when the configuration makes the reason mandatory. With reasons configured,
    ''' the list is filtered to them. With none but mandatory, the filter "1=0" leaves an empty,
    ''' still-required list. With neither, the selector is hidden and the hidden flag reset.
    ''' </summary>
    Sub s_enlazarMotivoReagendamiento()
        Dim dt_programacion As DataTable = ort_programacion.f_dttort_programaciones("id = " & m_int_idProgramacion, "", "id_tipoProgramacion", f_str_empresaActual())
        Dim dt_motivos As DataTable = ort_tipoProgramacion_motivoCancelacion.f_dtt_obtenerXTipoProgramacion(dt_programacion.Rows(0)("id_tipoProgramacion"), f_str_empresaActual())
        Dim bln_obligatorio As Boolean = f_bol_motivoCancelacionObligatorio(dt_programacion.Rows(0)("id_tipoProgramacion"), f_str_empresaActual("gen_config"))

        m_bol_aplicaMotivoReagendamiento = If(dt_motivos.Rows.Count > 0, True, bln_obligatorio)

        If m_bol_aplicaMotivoReagendamiento Then
            If dt_motivos.Rows.Count > 0 Then
                busMotivoReagendamiento.a_str_filtros = " id in (" & f_str_campoToComas(dt_motivos, "id_motivoCancelacion", ",") & ")"
            Else
                busMotivoReagendamiento.a_str_filtros = "1=0"
            End If
            busMotivoReagendamiento.a_bol_deshabilitar = False
            busMotivoReagendamiento.a_str_grupoValidacion = "form"
            busMotivoReagendamiento.a_bln_obligatorio = bln_obligatorio
            busMotivoReagendamiento.Visible = True
            ' The label style marks the field as required whenever the selector is mandatory.
            lbl_motivoReagendamiento.CssClass = IIf(busMotivoReagendamiento.a_bln_obligatorio, "lblobligatorio", "lbl")
            busMotivoReagendamiento.s_enlazar()
        Else
            busMotivoReagendamiento.a_bol_deshabilitar = True
            busMotivoReagendamiento.a_bln_obligatorio = False
            busMotivoReagendamiento.Visible = False
            tr_motivoReagenda.Attributes("style") = "display:none"
            hdd_obligatorio.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Counts as a reschedule when the chosen date and time is later than the stored start, or when
    ''' a positive OT different from the stored one is chosen. Moving to an earlier time does not
    ''' count.
    ''' </summary>
    Private Function f_bol_reagendamientoActivo(ByVal p_obj_programacion As ort_programacion) As Boolean
        If fec_diaPuntual.FechaSeleccionada > p_obj_programacion.a_dat_desde_fh Then Return True

        Return bus_documento.ValorSeleccionado > 0 AndAlso bus_documento.ValorSeleccionado <> p_obj_programacion.a_int_id_documento_ot
    End Function

    ''' <summary>
    ''' A reschedule reason is required only when a reschedule is under way and the configuration
    ''' for the entry's type makes the cancellation reason mandatory; imbGuardar_Click checks it
    ''' server-side.
    ''' </summary>
    Private Function f_bol_motivoReagendamientoObligatorio(ByVal p_obj_programacion As ort_programacion) As Boolean
        Return f_bol_reagendamientoActivo(p_obj_programacion) AndAlso f_bol_motivoCancelacionObligatorio(p_obj_programacion.a_int_id_tipoProgramacion, f_str_empresaActual("gen_config"))
    End Function

    ''' <summary>
    ''' Looks for entries of the same technician, among the listed types, whose span from desde_fh
    ''' to desde_fh plus duracion hours contains the selected instant. Results are sorted by end,
    ''' latest first, and the new start moves to the latest end. Example: selecting 09:00 when an
    ''' entry runs 08:00 for 2 hours moves the start to 10:00. With no overlap, the start is
    ''' unchanged.
    ''' </summary>
    Sub s_verificarFechaSugerida()
        Dim str_join_y_where As String = "desde_fh<=(Convert(smalldatetime, '" & m_dat_fechaSeleccionada & "', 103)) and " &
    "(dateadd(minute,(duracion*60),desde_fh))>=(Convert(smalldatetime, '" & m_dat_fechaSeleccionada & "', 103)) and " &
    "id_usuario=" & m_int_idtecnico & " and " &
    "id_tipoProgramacion in (6,1," & samm_logica.enu_tipoProgramacion.PRO & "," & samm_logica.enu_tipoProgramacion.OT & ")"

        str_join_y_where = str_join_y_where.Replace(".", "")

        Dim dtt_programaciones As DataTable = ort_programacion.f_dttort_programaciones(str_join_y_where, "fin desc", "desde_fh,duracion," & "dateadd(minute,(duracion*60),desde_fh) as fin", f_str_empresaActual("ort_programacion"))

        If dtt_programaciones.Rows.Count > 0 Then m_dat_fechaSeleccionada = dtt_programaciones.Rows(0)("fin")

    End Sub

    ''' <summary>
    ''' Fills the form for a new entry on the OT named by the "ot" query-string value. Its comment
    ''' defaults to that OT's service reason, and the save button follows the role's "crear"
    ''' permission.
    ''' </summary>
    Sub s_cargarControlesNuevo()

        ' Obtener el ot
        Dim obj_ot As doc_documento_ot = New doc_documento_ot(Request.QueryString("ot"), f_int_usuarioActual)
        ' Obtener la duración sugerida de una programación
        Dim dtt_sugerido As DataTable = gen_config.f_dttgen_configes("config='duracionSugeridaProgramacion'", "", "valor", f_str_empresaActual("gen_config"))
        Dim obj_seguridad As New samm_logica.Seguridad
        ' acá estableceremos los permisos
        obj_seguridad.s_setPermisos(f_str_rolActual())

        s_otReprogramada(obj_ot)

        fec_diaPuntual.FechaSeleccionada = m_dat_fechaSeleccionada

        ' A configured suggested duration such as "1,5" is normalised to 1.5, so a start of 08:00
        ' shows an end of 09:30. A missing row or an empty value falls back to 2 hours. A value of
        ' 0 leaves the slider as it was.
        If dtt_sugerido.Rows.Count > 0 _
                AndAlso dtt_sugerido.Rows(0)("valor") <> "" Then
            If dtt_sugerido.Rows(0)("valor") <> 0 Then
                Me.slider1.txt_horaFintxt = m_dat_fechaSeleccionada.AddHours(Double.Parse(Replace(dtt_sugerido.Rows(0)("valor"), ",", "."), NumberStyles.Float, CultureInfo.InvariantCulture)).TimeOfDay.ToString.Substring(0, 5)
                slider1.Slider2txt = Replace(dtt_sugerido.Rows(0)("valor"), ",", ".")
            End If
        Else
            slider1.Slider2txt = 2
            Me.slider1.txt_horaFintxt = m_dat_fechaSeleccionada.AddHours(2).TimeOfDay.ToString.Substring(0, 5)
        End If

        ' Preselects the technician whose column was clicked; a technician id of 0 also leaves the
        ' technician label empty below.
        busTecnicos.ValorSeleccionado = CStr(m_int_idtecnico)

        pnlCancelar.Visible = False

        txtComentario.Text = obj_ot.a_str_motivoServicio

        If (m_int_idtecnico > 0) Then
            Dim obj_usuario As New seg_usuario(m_int_idtecnico, f_int_usuarioActual())
            lbl_tecnico_1.Text = obj_usuario.a_str_nombre & " - " & obj_usuario.a_str_usuario & " (" & New seg_cargo(obj_usuario.a_int_id_cargo, f_int_usuarioActual).a_str_cargo & ")"
        Else
            lbl_tecnico_1.Text = ""
        End If

        tr_editaProg.Visible = False

        ' Passing False as the new flag leaves repeat and print disabled for an entry not yet
        ' saved.
        s_cargarInfo_OT(obj_ot.a_int_id, False)

        imbGuardar.Enabled = obj_seguridad.f_bln_tienePermiso("ort_programacion", "crear")

        ' que no muestre ningun motivo
        tr_motivoReagenda.Attributes("style") = "display:none"

        lbl_maxCaracteres.Visible = True

        lbl_maxCaracteres.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "textoLargo")
        lbl_maxCaracteres.Attributes("style") = "display:none"
        ' New entries use a fixed 300-character client-side limit on the comment; editing uses the
        ' real column size instead.
        txtComentario.Attributes("onKeypress") = "javascript:maxCaracteresProgramacion(this, event,300,'" & lbl_maxCaracteres.ClientID & "');"
        txtComentario.Attributes("onPaste") = "javascript:maxCaracteresProgramacion(this, event,300,'" & lbl_maxCaracteres.ClientID & "');"
        txtComentario.Attributes("onblur") = "javascript:maxCaracteresProgramacion(this, event,300,'" & lbl_maxCaracteres.ClientID & "');"

        ' Nombre del campo no sensible [se le quita el asterisco al nombre del campo en html]
        lbl_taller.Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_entaller")
        lbl.Visible = False
    End Sub

    ''' <summary>
    ''' Shows "rescheduled" or "postponed" when the OT's state matches the id of state REP or APL
    ''' for its document type; any other state leaves the label empty.
    ''' </summary>
    Sub s_otReprogramada(ByVal p_ot As doc_documento_ot)
        lbl_otReprogramada.Text = ""
        If p_ot.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("REP", 2, f_str_empresaActual("doc_documento.ot")) Then
            lbl_otReprogramada.Text = Resources.res_etiquetas_ort.otReprogramada
        ElseIf p_ot.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("APL", 2, f_str_empresaActual("doc_documento.ot")) Then
            lbl_otReprogramada.Text = Resources.res_etiquetas_ort.otAplazada
        End If
    End Sub

    ''' <summary>
    ''' Fills the form for an existing entry: date, duration and technician, the reason selectors,
    ''' the client hooks that reveal the reschedule row, and button states by permission. It then
    ''' shows type-specific sections: planned entries, technical-report entries, or entries without
    ''' an OT.
    ''' </summary>
    Sub s_cargarControlesEdicion()
        ' Obteniendo el tamaño permitido de la columna comentario de la tabla ort_programacion
        Dim i_int_tamanoComentario As Integer = columnas.f_int_tamanoColumna("ort_programacion", "comentario")

        Dim obj_programacion As New ort_programacion(m_int_idProgramacion, f_int_usuarioActual())
        Dim obj_documento As New doc_documento(obj_programacion.a_int_id_documento_ot, -1)

        ' Buscando el subtipoDocumento al que pertenece la actividad
        Dim m_obj_subtipoDocumento As New doc_subtipoDocumento(obj_documento.a_int_id_subtipoDocumento, -1)
        Dim obj_seguridad As New samm_logica.Seguridad
        Dim dbl_duracion As Double = 0
        Dim dat_fechafin As DateTime = Nothing

        lbl_elaborado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "elaboradoPor") & " " & obj_programacion.f_str_usuarioModifico()

        ' acá estableceremos los permisos
        obj_seguridad.s_setPermisos(f_str_rolActual())

        ' For type 2, the stored duration is used as is, and the document row is rendered but kept
        ' hidden until lkb_documento_Click reveals it.
        If obj_programacion.a_int_id_tipoProgramacion = 2 Then
            dbl_duracion = obj_programacion.a_dbl_duracion ' no es sensible su duración? se utiliza la que esta grabada por defecto
            tr_documento.Visible = True
            tr_documento.Attributes("style") = "display:none"
        Else
            ' Other types gather the entry and its child rows (those whose id_programacion points
            ' to it) with the same type and OT. They are then narrowed to the entry's technician.
            ' Without an activity, the first row's duration is used. With one, the durations are
            ' summed, so rows of 1.0 and 0.5 give 1.5 hours. With no matching rows, the duration
            ' stays 0.
            Dim dtv_duraciones As DataView = New DataView(ort_programacion.f_dttort_programaciones("(id=" & m_int_idProgramacion & " OR id_programacion=" & m_int_idProgramacion & " ) AND id_tipoProgramacion=" & obj_programacion.a_int_id_tipoProgramacion & " and [id_documento.ot]=" & obj_programacion.a_int_id_documento_ot,
                                                "",
                                                "[id_catalogo.actividad] as actividad,id_usuario,duracion,desde_fh",
                                                f_str_empresaActual))

            dtv_duraciones.RowStateFilter = DataViewRowState.CurrentRows
            dtv_duraciones.RowFilter = ("id_usuario='" & obj_programacion.a_int_id_usuario) & "'"

            If dtv_duraciones.ToTable.Rows.Count > 0 Then
                If obj_programacion.a_int_id_catalogo_actividad = 0 Then
                    dbl_duracion = dtv_duraciones.ToTable.Rows(0).Item("duracion")
                Else
                    For Each dtr_data As DataRow In dtv_duraciones.ToTable.Rows
                        dbl_duracion = dbl_duracion + dtr_data("duracion")
                    Next
                End If
            End If
            dat_fechafin = obj_programacion.a_dat_desde_fh.AddHours(dbl_duracion)
            dtv_duraciones.RowFilter = "desde_fh>=#" & obj_programacion.a_dat_desde_fh.ToString("MM/dd/yyyy hh:mm:ss") & "# and desde_fh<=#" & dat_fechafin.ToString("MM/dd/yyyy hh:mm:ss") & "#"
        End If

        dat_fechafin = obj_programacion.a_dat_desde_fh.AddHours(dbl_duracion)

        fec_diaPuntual.FechaSeleccionada = obj_programacion.a_dat_desde_fh
        ' The slider expects a dot decimal separator whatever the current culture is.
        slider1.Slider2txt = dbl_duracion.ToString.Replace(",", ".")
        Me.slider1.txt_horaFintxt = obj_programacion.a_dat_desde_fh.AddHours(dbl_duracion).TimeOfDay.ToString.Substring(0, 5)

        busTecnicos.ValorSeleccionado = CStr(obj_programacion.a_int_id_usuario)

        ' A technician passed in the parameter, for example when the entry was dragged onto
        ' another technician, overrides the stored one.
        If m_int_idtecnico > 0 Then
            busTecnicos.ValorSeleccionado = CStr(m_int_idtecnico)
        End If

        txtProgramacion.Visible = True
        Label4.Visible = True

        txtProgramacion.Text = obj_programacion.a_str_programacion
        txtComentario.Text = obj_programacion.a_str_comentario

        ' Obtener un listado de motivos de cancelación, por el *tipo de programación*
        Me.s_enlazarMotivo()
        lbl_motivoReagendamiento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_motivocancelacion_motivocancelacion")
        Me.s_enlazarMotivoReagendamiento()

        ' que no muestre ningun motivo
        tr_motivoReagenda.Attributes("style") = "display:none"
        hdd_obligatorio.Value = 0

        ' The data attributes give the client functions the original date, the row and
        ' hidden-field ids, and whether a reason applies. With them, the client functions can tell
        ' whether a newly picked date is a reschedule.
        Dim txt_fecha As TextBox = fec_diaPuntual.FindControl("txt_fecha")
        txt_fecha.Attributes("data-fecha-programada") = obj_programacion.a_dat_desde_fh.ToString("yyyy-MM-dd")
        txt_fecha.Attributes("data-fila-motivo-reagendamiento") = tr_motivoReagenda.ClientID
        txt_fecha.Attributes("data-obligatorio-reagendamiento") = hdd_obligatorio.ClientID
        txt_fecha.Attributes("data-aplica-motivo-reagendamiento") = IIf(m_bol_aplicaMotivoReagendamiento, "1", "0")
        txt_fecha.Attributes("onchange") = "javascript:mostrarMotivoReagendamientoDesdeControl(this);"
        fec_diaPuntual.OnClientDateSelectionChanged = "mostrarMotivoReagendamientoSeleccionFecha"

        imbGuardar.Visible = True

        ' Obtener los tres checks
        chb_otrosDias.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "otrosDias")
        chb_otrosTecnicos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "otrosTecnicos")
        chb_noFestivos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "noFestivos")

        ' Save follows the role's "editar" permission and cancel its "eliminar" permission.
        imbGuardar.Enabled = f_programacionEditable(m_int_idProgramacion)
        imbAceptarCancelar.Enabled = obj_seguridad.f_bln_tienePermiso("ort_programacion", "eliminar")

        ' Que no muestre el panel de cancelar
        s_escoderPnlCancelar()
        pnlCancelar.GroupingText = ""
        pnlCancelar.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "cancelarProgramacion")

        pnlCancelar.GroupingText &= "<span ID='spn_signo' style='cursor:pointer' onclick=""this.innerHTML=cambiarSigno(this.innerHTML);validar_pnlCancelar(document.getElementById('" & tbl_cancelarGrupo.ClientID & "'));"">(+)</span>"

        ' The limit and suggested-date labels only make sense when an OT is linked.
        If obj_programacion.a_int_id_documento_ot > 0 Then
            ' Visualización de las fechas de limite y sugerida
            Label5.Attributes("style") = "display:"
            Label7.Attributes("style") = "display:"
        Else
            Label5.Attributes("style") = "display:none"
            Label7.Attributes("style") = "display:none"
        End If
        Select Case obj_programacion.a_int_id_tipoProgramacion
            ' Planned entries load the OT in new mode, so repeat and print depend only on edit
            ' permission. When the entry belongs to a group and the document subtype does not
            ' schedule planned activities, the "delete group" check starts ticked and a button
            ' lists the group members.
            Case 3
                ' si es planeada, va a cargar los datos de la ot para mostrarlo en la programación y para el imprimir 
                s_cargarInfo_OT(obj_programacion.a_int_id_documento_ot, True)
                imbVerReporte.Visible = False

                pnlCancelar.Visible = obj_seguridad.f_bln_tienePermiso("ort_programacion", "eliminar")
                If f_int_perteneceAGrupo(obj_programacion, f_str_empresaActual("ort_programacion")) > 0 And Not m_obj_subtipoDocumento.a_bol_programarPlaneadas Then
                    chb_eliminaGrupo.Visible = True
                    chb_eliminaGrupo.Checked = True
                    chb_eliminaGrupo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "eliminarGrupoProgramacion")
                    bti_mostrarGrupo.Visible = True
                    bti_mostrarGrupo.Attributes("onclick") = "javascript:s_mostrarBocadilloBusquedaAvanzadaMultiple(event,'" & f_str_grupo(obj_programacion) & "','" & tbl_mostrarGrupo.ClientID & "','" & td_mostrarGrupo.ClientID & "'); return false;"
                    bti_mostrarGrupo.Attributes("onblur") = "javascript:ocultar_bocadilloBusquedaAvanzadaMultiple('" & tbl_mostrarGrupo.ClientID & "');"
                    bti_mostrarGrupo.CausesValidation = False
                Else
                    chb_eliminaGrupo.Visible = False
                    bti_mostrarGrupo.Visible = False
                    bti_mostrarGrupo.OnClientClick = "return false;"
                End If
                tr_editaProg.Visible = True

            ' Technical-report entries are read-only. Save, repeat and cancel are hidden,
            ' technician and document are locked, and a report link appears once a report id
            ' exists.
            Case 6
                ' verificar si exportable
                ' Si ya exportó, puede ver el reporte con el link correspondiente
                If obj_programacion.a_int_id_reporteTecnico > 0 Then
                    imbVerReporte.Visible = True
                    imbVerReporte.OnClientClick = "javascript:window.open('" & "../../forms/ort/ort_reporteTecnico.aspx?id=" & obj_programacion.a_int_id_reporteTecnico & "','_blank')"
                Else
                    imbVerReporte.Visible = False
                End If

                s_cargarInfo_OT(obj_programacion.a_int_id_documento_ot, True)

                ' No hay imprimir ot ni repetir
                imbGuardar.Visible = False
                imbRepetir.Visible = False
                ' No hay pnlCancelar
                pnlCancelar.Visible = False
                busTecnicos.a_bol_deshabilitar = True
                bus_documento.a_bol_deshabilitar = True

                ' Recalculando la duración de la actividad para que esté exacta con la del reporte técnico
                Dim dbl_sumaActividades As Double = f_dbl_duracionRealDelReporte(obj_programacion.a_int_id, f_str_empresaActual("ort_programacion"), f_int_usuarioActual())

                slider1.Slider2txt = dbl_sumaActividades.ToString.Replace(",", ".")
                Me.slider1.txt_horaFintxt = obj_programacion.a_dat_desde_fh.AddHours(dbl_sumaActividades).TimeOfDay.ToString.Substring(0, 5)
            ' Entries without an OT get the no-OT layout. "Edit all" is offered when the entry has
            ' a parent or has children pointing to it.
            Case Else
                '5 - obligatoria 
                '7 - disponibilidad 
                '8 - reposo 
                Dim dtt_grupoNOot As DataTable = ort_programacion.f_dttort_programaciones("id_programacion=" & obj_programacion.a_int_id, "", "id", f_str_empresaActual("ort_programacion"))
                s_cargarinfo_NOot(obj_programacion.a_int_id_programacion > 0 Or dtt_grupoNOot.Rows.Count > 0)

                imbVerReporte.Visible = False
        End Select

        If obj_programacion.a_int_id_usuario > 0 Then

            Dim obj_usuario As New seg_usuario(obj_programacion.a_int_id_usuario, f_int_usuarioActual())

            lbl_tecnico_1.Text = obj_usuario.a_str_nombre & " - " & obj_usuario.a_str_usuario & " (" & New seg_cargo(obj_usuario.a_int_id_cargo, f_int_usuarioActual).a_str_cargo & ")"
        Else
            lbl_tecnico_1.Text = ""
        End If


        m_bln_nuevo = False

        ' Setear el máximo de caracteres a la 'Programación',
        ' que se obtiene de la tabla ort_programacion, campo 'comentario'.
        lbl_maxCaracteres.Visible = True

        lbl_maxCaracteres.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "textoLargo")

        lbl_maxCaracteres.Attributes("style") = "display:none"
        ' The comment limit is the size of the comment column in ort_programacion, read at the top
        ' of this method.
        txtComentario.Attributes("onKeypress") = "javascript:maxCaracteresProgramacion(this, event," & i_int_tamanoComentario & ",'" & lbl_maxCaracteres.ClientID & "');"
        txtComentario.Attributes("onPaste") = "javascript:maxCaracteresProgramacion(this, event," & i_int_tamanoComentario & ",'" & lbl_maxCaracteres.ClientID & "');"
        txtComentario.Attributes("onblur") = "javascript:maxCaracteresProgramacion(this, event," & i_int_tamanoComentario & ",'" & lbl_maxCaracteres.ClientID & "');"

    End Sub

    ''' <summary>
    ''' Switches to the layout without an OT. Repeat, print, the OT link and the activity selector
    ''' are hidden, the document is cleared, and "edit all" follows whether the entry is part of a
    ''' group.
    ''' </summary>
    Private Sub s_cargarinfo_NOot(ByVal p_bol_esDeUnGrupo As Boolean)
        imbRepetir.Visible = False
        tbl_infoOT.Visible = False
        tbl_infoNoOT.Visible = True
        imbImprimir.Visible = False
        hyp_VerOt.Visible = False
        busTecnicos.a_bol_deshabilitar = False

        Me.imb_editarTodas.Visible = p_bol_esDeUnGrupo
        Me.ort_activida.Visible = False
        Me.bus_documento.ValorSeleccionado = 0
        lbl_OT.Text = ""

    End Sub

    ''' <summary>
    ''' Shows the OT details panel for a positive OT id, or resets to the no-OT layout when it is 0
    ''' or less. In both cases, print visibility is finally set by the "imprimir" permission.
    ''' p_bol_nuevo decides whether repeat and print are enabled when the user may edit.
    ''' </summary>
    Private Sub s_cargarInfo_OT(ByVal p_int_idOT As Integer, ByVal p_bol_nuevo As Boolean)
        Dim obj_seguridad As samm_logica.Seguridad

        If p_int_idOT > 0 Then

            ' Copies the OT into the document selector only when a postback target exists and it
            ' is not this control. A selection made in this control's own selector is therefore
            ' kept.
            If Not Request.Params("__EVENTTARGET").Contains(Me.ID) And Request.Params("__EVENTTARGET") <> "" Then bus_documento.ValorSeleccionado = p_int_idOT
            tbl_infoOT.Visible = True
            tbl_infoNoOT.Visible = False
            imb_editarTodas.Visible = False

            hyp_VerOt.NavigateUrl = f_str_sitioWeb() & "/forms/doc/doc_documento_ot.aspx?id=" & p_int_idOT
            hyp_VerOt.Visible = True
            busTecnicos.a_bol_deshabilitar = False

            Dim bln_editable As Boolean = f_programacionEditable(m_int_idProgramacion)
            If bln_editable Then
                ' Si se aceptó una programación
                ' Si se aceptó una programación y no es nuevo, se inhabilita el botón repetir.
                ' Si se aceptó una programación y es nuevo, se habilita el botón repetir.
                ' Si se canceló una programación, se inhabilita el botón repetir.
                imbRepetir.Enabled = p_bol_nuevo
                ' Si se aceptó una programación y no es nuevo, se inhabilita el botón imprimir.
                ' Si se aceptó una programación y es nuevo, se habilita el botón imprimir.
                ' Si se canceló una programación, se inhabilita el botón imprimir.
                imbImprimir.Enabled = p_bol_nuevo
            Else
                ' Si es un reporte técnico, el botón repetir debe estar inhabilitado.
                imbRepetir.Enabled = False

                ' Si es un reporte técnico, el botón imprimir debe estar inhabilitado.
                imbImprimir.Enabled = False
            End If

            Dim obj_ot As New doc_documento_ot(p_int_idOT, f_int_usuarioActual())

            s_otReprogramada(obj_ot)

            Dim obj_tiposervico As New gen_tipoServicio(obj_ot.a_int_id_tipoServicio, f_int_usuarioActual)
            Dim obj_tercero As New ter_tercero(obj_ot.a_int_id_tercero_cliente, f_int_usuarioActual)
            Dim obj_sucursal As New ter_sucursal(obj_ot.a_int_id_sucursal, f_int_usuarioActual)
            Dim obj_equipo As New equ_equipo(obj_ot.a_int_id_equipo, f_int_usuarioActual)
            ' The zone comes from the equipment, falling back to the OT's own zone when the
            ' equipment has zone 0.
            Dim obj_zona As New gen_zona(IIf(obj_equipo.a_int_id_zona = 0, obj_ot.a_int_id_zona, obj_equipo.a_int_id_zona), f_int_usuarioActual)

            lbl_OT.Text = obj_ot.a_str_prefijo & " - " & obj_ot.a_int_documento_numero
            lbl_tipoServicio_1.Text = obj_tiposervico.a_str_tipoServicio
            ' Client and branch names are shown only to users with edit permission.
            lbl_tercero_1.Text = IIf(bln_editable, obj_tercero.a_str_tercero, "")
            lbl_sucursal_1.Text = IIf(bln_editable, obj_sucursal.a_str_sucursal, "")
            lbl_equipo_1.Text = obj_equipo.a_str_equipo
            lbl_serialEquipo_1.Text = obj_equipo.a_str_equipo_serial
            lbl_zona_1.Text = obj_zona.a_str_zona

            lbl_fechalimite.Text = obj_ot.a_dat_fechaLimite_fh
            lbl_fechasugerida.Text = obj_ot.a_dat_fechaSugerida_fh

            ' Final print state: enabled only when the user may edit and the form is in new mode.
            ' This overrides the assignment made earlier in this method.
            imbImprimir.Enabled = bln_editable AndAlso p_bol_nuevo

            Dim obj_progr As New ort_programacion(m_int_idProgramacion, f_int_usuarioActual())
            ' The print popup receives the OT id and, as an extra query part, the entry id.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_ot','imp',null,null,'&id=" & obj_ot.a_int_id & "&qry=id_p=" & m_int_idProgramacion & "');return false;"

            ' Nombre del campo no sensible [se le quita el asterisco al nombre del campo en html]
            lbl_taller.Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_entaller")
            If obj_ot.a_bol_enTaller Then
                lbl_taller_1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            Else
                lbl_taller_1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            End If

            ' Carga actividades
            Me.s_cargarActividades(p_int_idOT)
        Else

            bus_documento.ValorSeleccionado = 0
            ort_activida.Visible = False
            tbl_infoOT.Visible = False
            tbl_infoNoOT.Visible = True
            txtProgramacion.Visible = False
            Label4.Visible = False
            imb_editarTodas.Visible = False
            hyp_VerOt.NavigateUrl = ""
            hyp_VerOt.Visible = False
            imbImprimir.Enabled = False
            imbRepetir.Visible = True

            imbRepetir.Enabled = f_programacionEditable(m_int_idProgramacion)

            busTecnicos.a_bol_deshabilitar = False
            lbl_taller.Visible = False
            lbl_taller_1.Visible = False

        End If

        obj_seguridad = New samm_logica.Seguridad
        obj_seguridad.s_setPermisos(f_str_rolActual())
        imbImprimir.Visible = obj_seguridad.f_bln_tienePermiso("ort_programacion", "imprimir")

    End Sub

    ''' <summary>
    ''' Asks the group generator for a single occurrence at the entry's start for the given
    ''' technicians. If it returns any rows, the "crossed times" text is returned; otherwise the
    ''' result is an empty string.
    ''' </summary>
    Private Function f_str_crearNuevoGrupoProgramaciones(ByVal p_obj_programacion As ort_programacion, ByVal p_str_tecnicos As String) As String
        Dim l_str_cruces As String = ""

        If samm_logica.Programacion.f_dtt_generarGrupoProgramacion(p_obj_programacion.a_dat_desde_fh, p_obj_programacion.a_dat_desde_fh, p_obj_programacion.a_dat_desde_fh, p_obj_programacion.a_dat_desde_fh, 1,
            p_str_tecnicos, Me.f_intV_dia(p_obj_programacion.a_dat_desde_fh), samm_logica.enu_tipoProgramacion.PRO, p_obj_programacion.a_str_comentario, p_obj_programacion.a_str_programacion,
              Request.QueryString("ot"), System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"),
                f_int_usuarioActual(), f_str_licencia(True), f_str_empresaActual("ort_programacion"), p_obj_programacion.a_int_id_motivoCancelacion, CInt(p_obj_programacion.a_dbl_duracion), 0).Rows.Count > 0 Then

            l_str_cruces = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiemposCruzados")
        End If


        Return l_str_cruces
    End Function

    ''' <summary>
    ''' Returns a one-element array holding the date's day of week, the form the group generator
    ''' takes for its day list.
    ''' </summary>
    Private Function f_intV_dia(ByVal p_dat_fecha As DateTime) As Array
        Dim arr_x As New ArrayList
        arr_x.Add(p_dat_fecha.DayOfWeek)
        Return arr_x.ToArray()
    End Function

    ''' <summary>
    ''' Saves the edits to an existing entry through Programacion.f_str_editarProgramacion. When
    ''' nothing crosses, it writes a history record. The return value says whether start, duration
    ''' or technician changed, which imbGuardar_Click turns into a refresh or no-refresh signal.
    ''' Crossings are written into lbl_mensaje rather than returned.
    ''' </summary>
    Function f_bln_editarProgramacion() As Boolean
        Dim obj_programcion As New ort_programacion(m_int_idProgramacion, f_int_usuarioActual())

        Dim dat_fechaAnterior As DateTime = obj_programcion.a_dat_desde_fh

        Dim str_code_actividades = ""
        Dim str_code_editarTodas = ""
        Dim str_tecnicos = ""
        Dim dbl_duracion As Double

        ' Obteniendo el padre de la actividad
        Dim int_id_programacion_padre As Integer = IIf(obj_programcion.a_int_id_programacion = 0, obj_programcion.a_int_id, obj_programcion.a_int_id_programacion)
        ' Obteniendo los tipos de actividades que tiene el padre.
        Dim dtt_actividades = ort_programacion.f_dttort_programaciones(" id=" & int_id_programacion_padre & "or id_programacion=" & int_id_programacion_padre, " [id_catalogo.actividad]", " distinct [id_catalogo.actividad] ", f_str_empresaActual())

        Dim bol_cambioFechaDuracion As Boolean = False

        ' The slider text is rewritten to use the current culture's decimal separator before being
        ' converted to Double under that culture. Example: with a comma culture, "1.5" becomes
        ' "1,5" and converts to 1.5.
        If CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "," Then
            dbl_duracion = slider1.txtDuraciontxt.Replace(".", ",")
        Else
            dbl_duracion = slider1.txtDuraciontxt.Replace(",", ".")
        End If


        ' "Other technicians" puts the comma list of every technician in the group into the
        ' selector, so the edit applies to all of them.
        If chb_otrosTecnicos.Checked Then
            str_tecnicos = f_str_campoToComas(ort_programacion.f_dttort_programaciones(" id=" & int_id_programacion_padre & "or id_programacion=" & int_id_programacion_padre, " [id_usuario]", " distinct [id_usuario] ", f_str_empresaActual()), "id_usuario", ",")
            busTecnicos.ValorSeleccionado = str_tecnicos
        End If

        Dim int_idTecnico As Integer = 0
        ' Reports a change when duration, start or technician differs, or when the selector value
        ' is not a single integer. Example: the list "12,15" fails TryParse, and OrElse then skips
        ' the comparison that could not convert it.
        If obj_programcion.a_dbl_duracion <> dbl_duracion OrElse obj_programcion.a_dat_desde_fh <> fec_diaPuntual.FechaSeleccionada OrElse Not Integer.TryParse(busTecnicos.ValorSeleccionado, int_idTecnico) OrElse obj_programcion.a_int_id_usuario <> busTecnicos.ValorSeleccionado Then bol_cambioFechaDuracion = True

        If ort_activida.Visible Then
            If ort_activida.valorSeleccionado = "" Then
                ' Obteniendo las actividades que tiene la programación original.
                For Each dtr_code As DataRow In dtt_actividades.Rows
                    str_code_actividades &= "|" & dtr_code("id_catalogo.actividad") & "@" & New cat_catalogo_actividad(dtr_code("id_catalogo.actividad"), -1).a_dbl_duracionEstimada
                Next
                If str_code_actividades <> "" Then str_code_actividades = str_code_actividades.Remove(0, 1)
            Else
                str_code_actividades = ort_activida.valorSeleccionado
            End If
        End If

        Dim int_idMotivoReagendamiento As Integer = busMotivoReagendamiento.ValorSeleccionado

        ' A document value below 0 is sent as 0. The type becomes OT when a document is chosen,
        ' otherwise it stays as stored. The reschedule reason is sent only while
        ' f_bol_reagendamientoActivo holds, and -1 otherwise.
        str_code_editarTodas = samm_logica.Programacion.f_str_editarProgramacion(obj_programcion.a_int_id, fec_diaPuntual.FechaSeleccionada, _
            IIf(bus_documento.ValorSeleccionado < 0, 0, bus_documento.ValorSeleccionado), _
            dbl_duracion, _
            busTecnicos.ValorSeleccionado, str_code_actividades,
            IIf(bus_documento.ValorSeleccionado <= 0, obj_programcion.a_int_id_tipoProgramacion, enu_tipoProgramacion.OT), txtComentario.Text, txtProgramacion.Text,
            f_str_licencia(True), f_int_usuarioActual(), _
            f_str_empresaActual(), chb_otrosDias.Checked, IIf(f_bol_reagendamientoActivo(obj_programcion), busMotivoReagendamiento.ValorSeleccionado, -1), obj_programcion.a_int_id_documento_ot)

        ' A non-empty result is a comma list of crossing entry ids. Each numeric id adds a
        ' detailed block to the message, and that message in turn keeps imbGuardar_Click from
        ' closing the popup.
        If str_code_editarTodas <> "" Then
            ' Mostrar y formatear los cruces de la programación editada
            Dim arr_codigos As String() = str_code_editarTodas.Split(",")
            Dim int_iContador As Integer = 0
            While int_iContador < arr_codigos.Length
                If IsNumeric(arr_codigos(int_iContador)) Then lbl_mensaje.Text &= "<br/>" & Me.f_str_MensajeCruceProgramacion(arr_codigos(int_iContador))
                int_iContador += 1
            End While

            ' Guardar en el historico si no hay cruce
        Else
            lbl_mensaje.Text = str_code_editarTodas
            ' Without crossings, a history row records the start before the edit, the new date,
            ' the duration loaded before the edit, the selected technician, the reason (0 when
            ' none) and the comment.
            Dim obj_historicoProgramacion As New ort_programacionHistorico(f_int_usuarioActual)
            obj_historicoProgramacion.a_str_programacionHistorico_codigo = obj_programcion.a_dbl_duracion.ToString
            obj_historicoProgramacion.a_int_id_programacion = obj_programcion.a_int_id
            obj_historicoProgramacion.a_dat_fecha_nueva_programacion = CDate(fec_diaPuntual.FechaSeleccionada)
            obj_historicoProgramacion.a_dat_fecha_programacion = dat_fechaAnterior
            obj_historicoProgramacion.a_dbl_duracion = obj_programcion.a_dbl_duracion
            obj_historicoProgramacion.a_int_id_usuario_programado = busTecnicos.ValorSeleccionado
            If int_idMotivoReagendamiento > 0 Then
                obj_historicoProgramacion.a_int_id_motivo = int_idMotivoReagendamiento
            Else
                obj_historicoProgramacion.a_int_id_motivo = 0
            End If
            obj_historicoProgramacion.a_str_comentario = txtComentario.Text
            obj_historicoProgramacion.a_int_id_usuario_actual = f_int_usuarioActual()

            obj_historicoProgramacion.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
        End If

        Return bol_cambioFechaDuracion

    End Function

    ''' <summary>
    ''' Reads the configured normal working start and end. The first row is used as the start and
    ''' the second as the end, shown as HH:mm. With no rows, the label is cleared.
    ''' </summary>
    Sub s_diaLaboralNormal()

        Dim dtt_rangoHoras As DataTable = gen_config.f_dttgen_configes("config='" & enu_config.HorarioLaboralInicioNormal.ToString & "' or config='" & enu_config.HorarioLaboralFinNormal.ToString & "'", "", "valor", f_str_empresaActual("gen_config"))

        If dtt_rangoHoras.Rows.Count > 0 Then
            Dim dat_inicio As Date = dtt_rangoHoras.Rows(0)(0)
            Dim dat_fin As Date = dtt_rangoHoras.Rows(1)(0)
            lbl_horarioLaboralNormal.Text = Resources.res_etiquetas_ort.horarioLaboral & Format(dat_inicio, "HH:mm") & " - " & Format(dat_fin, "HH:mm")

        Else
            lbl_horarioLaboralNormal.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Validates in order, and each later message replaces the earlier one. First come missing
    ''' slider values and a duration outside 0 to 24 hours (exclusive of 0), then "0.00", then a
    ''' missing mandatory reschedule reason when editing. Only with no message does it add or edit.
    ''' It closes the popup when nothing crossed, and signals refresh unless an edit changed
    ''' nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click

        Dim bln_CambioFecha As Boolean = True
        Me.lbl_mensaje.Text = ""

        If slider1.txt_horaFintxt = "" Or slider1.txtDuraciontxt = "" Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "slider_debe_ingresarValores")
        Else
            Dim str_duracion = slider1.Slider2txt
            str_duracion = str_duracion.Replace(".", ",")
            If CDbl(str_duracion) <= 0 OrElse CDbl(str_duracion) > 24 Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "slider_horanovalida")
            End If
        End If

        If slider1.txtDuraciontxt = "0.00" Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "slider_horanovalida")
        End If

        If Not m_bln_nuevo Then
            Dim obj_programacion = New ort_programacion(m_int_idProgramacion, f_int_usuarioActual())
            If f_bol_motivoReagendamientoObligatorio(obj_programacion) AndAlso busMotivoReagendamiento.ValorSeleccionado = -1 Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoReprogramacionNoValido")
                tr_motivoReagenda.Attributes("style") = "display:''"
            End If

        End If

        If lbl_mensaje.Text = "" Then
            If m_bln_nuevo Then
                ' Aquí se verifica si hay cruces, y se salta al pop

                Dim strCodeCruce As Integer


                ' New entries use the chosen document or, failing that, the "ot" query value, type
                ' "PRO", and the duration in the current culture's decimal format. The result is a
                ' crossing entry id, with 0 meaning none.
                strCodeCruce = f_bln_agregarProgramacionUnitaria(IIf(bus_documento.ValorSeleccionado > 0, bus_documento.ValorSeleccionado, Request.QueryString("ot")), busTecnicos.ValorSeleccionado, fec_diaPuntual.FechaSeleccionada, IIf(CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ",", slider1.txtDuraciontxt.Replace(".", ","), slider1.txtDuraciontxt.Replace(",", ".")), txtComentario.Text,
                                                                           "PRO", f_int_usuarioActual(), f_str_licencia(True),
                                                                           f_str_empresaActual("ort_programacion"),
                                                                           System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), IIf(ort_activida.Visible, ort_activida.valorSeleccionado, ""))

                If strCodeCruce = 0 Then
                    lbl_mensaje.Text = ""
                Else
                    lbl_mensaje.Text &= Me.f_str_MensajeCruceProgramacion(strCodeCruce)
                End If
            Else
                bln_CambioFecha = f_bln_editarProgramacion()
            End If

            If lbl_mensaje.Text = "" Then
                Me.a_obj_pop.a_bol_visible = False

                ' bln_CambioFecha starts True, so adding always asks the calendar to refresh; only
                ' an edit that changed nothing sends "noRefrescar".
                If bln_CambioFecha Then
                    Me.a_obj_pop.OnAceptar(Me, New CommandEventArgs("refrescar", True))
                Else
                    Me.a_obj_pop.OnAceptar(Me, New CommandEventArgs("noRefrescar", True))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds another entry for the same OT as the current one, using the date, duration, technician
    ''' and activities now on the form. On success it closes the popup, marks the id as -1 and asks
    ''' for a refresh; a crossing shows its details instead.
    ''' </summary>
    Protected Sub imbRepetir_Click(sender As Object, e As ImageClickEventArgs) Handles imbRepetir.Click

        Dim strCodeCruce As Integer

        ' Aquí se verifica si hay cruces, y se salta al pop
        strCodeCruce = f_bln_agregarProgramacionUnitaria(New ort_programacion(m_int_idProgramacion, -1).a_int_id_documento_ot, busTecnicos.ValorSeleccionado, fec_diaPuntual.FechaSeleccionada, IIf(CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ",", slider1.txtDuraciontxt.Replace(".", ","), slider1.txtDuraciontxt.Replace(",", ".")), txtComentario.Text,
                                                         "", _
                                                         f_int_usuarioActual(), f_str_licencia(True), _
                                                         f_str_empresaActual("ort_programacion"), _
                                                         System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), IIf(ort_activida.Visible, ort_activida.valorSeleccionado, ""))

        If strCodeCruce = 0 Then
            lbl_mensaje.Text = ""
            Me.a_obj_pop.a_bol_visible = False
            m_int_idProgramacion = -1
            Me.a_obj_pop.OnAceptar(Me, New CommandEventArgs("refrescar", True))
        Else
            lbl_mensaje.Text &= Me.f_str_MensajeCruceProgramacion(strCodeCruce)
        End If
    End Sub

    Protected Sub imbAceptarCancelar_Click(sender As Object, e As ImageClickEventArgs) Handles imbAceptarCancelar.Click
        Dim int_idMotivoSeleccionado As Integer

        ' Any non-positive selection counts as no reason (0), and a mandatory selector stops here
        ' with a message.
        If busMotivo.ValorSeleccionado > 0 Then
            int_idMotivoSeleccionado = busMotivo.ValorSeleccionado
        Else
            int_idMotivoSeleccionado = 0
        End If

        If busMotivo.a_bln_obligatorio AndAlso int_idMotivoSeleccionado = 0 Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoReprogramacionNoValido")
            Return
        End If

        If int_idMotivoSeleccionado > 0 OrElse Not (busMotivo.a_bln_obligatorio) Then
            ' Scope of the cancel. With "delete group", the logic cancels the group. Otherwise,
            ' "other days" plus "other technicians" covers every OT-type entry of this OT from
            ' this start on, and "other days" alone limits that to this technician. "Other
            ' technicians" alone covers every entry of this OT at exactly this start. With none
            ' checked, only this entry is cancelled.
            If chb_eliminaGrupo.Checked Then
                lbl_mensaje.Text = samm_logica.Programacion.f_str_cancelarProgramacion(m_int_idProgramacion, int_idMotivoSeleccionado, chb_eliminaGrupo.Checked, f_int_usuarioActual(), f_str_empresaActual("ort_programacion"))
            Else
                Dim obj_programacion As New ort_programacion(m_int_idProgramacion, f_int_usuarioActual)
                Dim dtt_programaciones As DataTable

                If chb_otrosDias.Checked Then
                    If chb_otrosTecnicos.Checked Then
                        dtt_programaciones = ort_programacion.f_dttort_programaciones("id_tipoProgramacion=" & enu_tipoProgramacion.OT & " and [id_documento.ot]=" & obj_programacion.a_int_id_documento_ot &
                                                                                  " and desde_fh>=" & Quavavan.f_str_fechaBD_hora(obj_programacion.a_dat_desde_fh),
                                                                              "", "id,id_usuario,desde_fh,duracion",
                                                                            f_str_empresaActual("ort_programacion"))
                        s_cancelarProgramaciones(dtt_programaciones, int_idMotivoSeleccionado)
                    Else
                        dtt_programaciones = ort_programacion.f_dttort_programaciones("id_tipoProgramacion=" & enu_tipoProgramacion.OT & " and [id_documento.ot]=" & obj_programacion.a_int_id_documento_ot &
                                                                                  " and desde_fh>=" & Quavavan.f_str_fechaBD_hora(obj_programacion.a_dat_desde_fh) &
                                                                                  " and id_usuario=" & obj_programacion.a_int_id_usuario,
                                                                              "", "id,id_usuario,desde_fh,duracion",
                                                                            f_str_empresaActual("ort_programacion"))
                        s_cancelarProgramaciones(dtt_programaciones, int_idMotivoSeleccionado)
                    End If
                Else
                    If chb_otrosTecnicos.Checked Then
                        dtt_programaciones = ort_programacion.f_dttort_programaciones("id_tipoProgramacion=" & enu_tipoProgramacion.OT & " and [id_documento.ot]=" & obj_programacion.a_int_id_documento_ot &
                                                                                  " and desde_fh=" & Quavavan.f_str_fechaBD_hora(obj_programacion.a_dat_desde_fh),
                                                                              "", "id,id_usuario",
                                                                            f_str_empresaActual("ort_programacion"))
                        s_cancelarProgramaciones(dtt_programaciones, int_idMotivoSeleccionado)
                    Else
                        lbl_mensaje.Text = samm_logica.Programacion.f_str_cancelarProgramacion(m_int_idProgramacion, int_idMotivoSeleccionado, chb_eliminaGrupo.Checked, f_int_usuarioActual(), f_str_empresaActual("ort_programacion"))
                    End If
                End If

            End If

            ' Only when every cancellation returned an empty message is the caller notified with
            ' the cancelled id, after which the id is cleared to 0.
            If Me.lbl_mensaje.Text = "" Then
                MyBase.OnAceptar(Me, New CommandEventArgs("cancelar", m_int_idProgramacion))

                m_int_idProgramacion = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps the popup's content for the availability editor, passing this entry's id so all of its
    ''' group can be edited.
    ''' </summary>
    Protected Sub imb_editarTodas_Click(sender As Object, e As ImageClickEventArgs) Handles imb_editarTodas.Click
        With a_obj_pop
            .a_str_control = "ort/pop_generaDisponibilidad.ascx"
            .a_str_parametro = m_int_idProgramacion
            .a_str_titulo = Resources.res_mensajes.formularioEdicion & " - " & Resources.res_etiquetas_ort.editarTodas
            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Runs on every load. It wires slider and calendar, rebinds when the popup's parameter
    ''' changed, and rebuilds the history bubble shown by imb_historico.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Para saber cuando el clientID del calendario está cargado
        slider1.f_obtenerClienid(fec_diaPuntual.ClientIDHora, fec_diaPuntual)

        ' Para que muestre la hora, con los datos del calendario
        slider1.a_bln_horaAmPm = True

        slider1.s_MostrarHoraAmPm(fec_diaPuntual.ClientIDHora, fec_diaPuntual.ClientIDFecha, fec_diaPuntual)

        ' Binding happens only on postbacks, because the popup receives its parameter through
        ' s_establecerParametro during an earlier postback.
        If IsPostBack Then
            If a_obj_pop.a_str_parametro <> m_str_parametroCargado Then
                s_inicializarControles()
                s_enlazarProgramacion(a_obj_pop.a_str_parametro)
            End If
        End If

        Dim str_script As String = "", str_titulo As String = ""
        Dim obj_programacion As New ort_programacion(m_int_idProgramacion, f_int_usuarioActual)

        If obj_programacion.a_int_id_documento_ot > 0 Then
            Dim obj_ot As New doc_documento_ot(obj_programacion.a_int_id_documento_ot, f_int_usuarioActual)
            str_titulo = "Programacion " & obj_ot.a_str_prefijo & " - " & obj_ot.a_int_documento_numero
        Else
            str_titulo = "Programacion "
        End If

        Dim dtt_programacionHistorico = ort_programacionHistorico.f_dttort_programacionHistoricos(" id_programacion = '" & m_int_idProgramacion & "'", "", "", "")

        ' Each history row gets end times computed from its old and new dates plus the same
        ' duration: 08:00 with 1.5 hours shows "09:30". Only the time of day is kept.
        If dtt_programacionHistorico.Rows.Count > 0 Then
            Dim hora_fin As Double
            Dim dat_fechaPrimera, dat_fechaSegunda As DateTime
            dtt_programacionHistorico.Columns.Add("programacion_hora_fin", GetType(String))
            dtt_programacionHistorico.Columns.Add("programacion_new_hora_fin", GetType(String))

            For Each fila As DataRow In dtt_programacionHistorico.Rows
                hora_fin = fila("duracion")
                dat_fechaPrimera = Convert.ToDateTime(fila("fecha_programacion"))
                fila("programacion_hora_fin") = dat_fechaPrimera.AddHours(hora_fin).TimeOfDay.ToString().Substring(0, 5)

                dat_fechaSegunda = Convert.ToDateTime(fila("fecha_nueva_programacion"))
                fila("programacion_new_hora_fin") = dat_fechaSegunda.AddHours(hora_fin).TimeOfDay.ToString().Substring(0, 5)
            Next
        End If

        ' The history table ends up inside a single-quoted JavaScript string in an onclick
        ' attribute, so free-text columns go through f_str_textoHtmlJs.
        str_script = "<table>"
        ' TITULO
        str_script &= "<tr class=gri_titulo>" &
            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ort_historico_programacion_tecnico") & "</td>" &
            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ort_historico_programacion_fecha_programacion") & "</td>" &
            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ort_historico_programacion_fecha_nueva_programacion") & "</td>" &
            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ort_historico_programacion_usuario_actualizo") & "</td>" &
            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ort_historico_programacion_motivo") & "</td>" &
            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ort_historico_programacion_comentario") & "</td>"
        str_script &= "</tr>"
        ' DETALLE
        For Each fila As DataRow In dtt_programacionHistorico.Rows
            str_script &= "<tr class=gri_item>"
            str_script &= "<td>" & f_str_textoHtmlJs(fila("seg_usuario_programado_usuario")) &
    "</td>" & "<td>" & fila("fecha_programacion") & " - " & fila("programacion_hora_fin") &
    "</td>" & "<td>" & fila("fecha_nueva_programacion") & " - " & fila("programacion_new_hora_fin") &
    "</td>" & "<td>" & f_str_textoHtmlJs(fila("seg_usuario_actual_usuario")) &
    "</td>" & "<td>" & f_str_textoHtmlJs(fila("motivoCancelacion")) & "</td><td>" & f_str_textoHtmlJs(fila("comentario")) & "</tr>"
            str_script &= "</tr>"
        Next
        str_script &= "</table>"

        imb_historico.Attributes("onclick") = "javascript:s_mostrarBocadilloPop(event,'<div align=right><a href=# onclick=" & """" & "ocultar_bocadillo(); return false;" & """" & "><FONT COLOR=red><b>" & f_str_textoDesdeArchivoRecurso("res_botones", "cerrarBocadillo") & "</b></font></a></div><br><br><b>" & str_titulo & "</b></br> " & str_script & "');"

    End Sub

    ''' <summary>
    ''' HTML-encodes first and then JavaScript-string-encodes, so the text can sit in HTML built
    ''' inside a quoted script string. Nothing and DBNull become an empty string through
    ''' Convert.ToString.
    ''' </summary>
    Private Function f_str_textoHtmlJs(ByVal p_obj_valor As Object) As String
        Return System.Web.HttpUtility.JavaScriptStringEncode(System.Web.HttpUtility.HtmlEncode(Convert.ToString(p_obj_valor)))
    End Function

    Protected Sub fec_diaPuntual_Load(sender As Object, e As EventArgs) Handles fec_diaPuntual.Load

        fec_diaPuntual.s_HoraAmPm(lbl_AmPm.ClientID)

    End Sub

    ''' <summary>
    ''' Builds the HTML block describing one crossing entry: technician name, start to start plus
    ''' duration, the parent's description for child activities, the work text, and the OT as
    ''' prefix-number when linked. For type 6 (technical report), the work text comes from the
    ''' report instead of the entry.
    ''' </summary>
    Private Function f_str_MensajeCruceProgramacion(ByVal p_int_idProg As Integer) As String
        Dim l_str_html As String = ""

        Dim v_id_programacion As Integer = p_int_idProg

        Dim v_programacion As New ort_programacion(v_id_programacion, 0)
        Dim v_objUsuario As New seg_usuario(v_programacion.a_int_id_usuario, 0)
        Dim v_reporteTecnico As New ort_reporteTecnico(v_programacion.a_int_id_reporteTecnico, 0)
        Dim v_ot As New doc_documento(v_programacion.a_int_id_documento_ot, 0)

        l_str_html &= Resources.res_mensajes.cruzaHorarioTecnico & "<br/>"

        l_str_html &= Resources.res_metadata.seg_usuario_nombre & ": " & System.Web.HttpUtility.HtmlEncode(v_objUsuario.a_str_nombre) & "<br/>"
        l_str_html &= Resources.res_metadata.ort_programacion_desde_fh & ": " & v_programacion.a_dat_desde_fh & " - " & v_programacion.a_dat_desde_fh.AddHours(v_programacion.a_dbl_duracion) & "<br/>"

        If v_programacion.a_int_id_programacion > 0 Then
            ' Es una actividad, se consulta la disponibilidad

            Dim obj_programacion As New ort_programacion(v_programacion.a_int_id_programacion, 0)
            l_str_html &= f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoDisponibilidad") & System.Web.HttpUtility.HtmlEncode(obj_programacion.a_str_programacion) & "<br/>"
        End If

        If v_programacion.a_int_id_tipoProgramacion = 6 Then
            '6 - reporte técnico
            l_str_html &= Resources.res_metadata.ort_reportetecnico_trabajos & ": " & System.Web.HttpUtility.HtmlEncode(v_reporteTecnico.a_str_trabajos) & "<br/>"
        Else
            l_str_html &= Resources.res_metadata.ort_reportetecnico_trabajos & ": " & System.Web.HttpUtility.HtmlEncode(v_programacion.a_str_programacion) & "<br/>"
        End If

        If v_programacion.a_int_id_documento_ot > 0 Then
            l_str_html &= Resources.res_metadata.doc_documento_documento & ": " & v_ot.a_str_prefijo & " - " & v_ot.a_int_documento_numero & "<br/>"
        End If
        Return l_str_html
    End Function

    ''' <summary>
    ''' Lists the members of the entry's group, sorted by technician name. Each name is written
    ''' once, followed by the start of each of that technician's entries. Rows A 08:00, A 10:00, B
    ''' 08:00 give A, 08:00, 10:00, B, 08:00, separated by line breaks.
    ''' </summary>
    Private Function f_str_grupo(ByVal p_ob_programacion As ort_programacion) As String
        Dim int_contProg As Integer = f_int_perteneceAGrupo(p_ob_programacion, f_str_empresaActual("ort_programacion"))
        Dim dtt_programaciones As DataTable = ort_programacion.f_dttort_programaciones("id=" & int_contProg & " or (id_programacion=" & int_contProg & ")", "seg_usuario_nombre", "id,seg_usuario_nombre as tecnico,desde_fh,duracion", f_str_empresaActual("ort_programacion"))
        Dim str_html As String = "", str_tecnicoanterior As String = ""

        For Each dtr_grupo As DataRow In dtt_programaciones.Rows
            If str_tecnicoanterior <> dtr_grupo("tecnico") Then
                str_html &= f_str_textoHtmlJs(dtr_grupo("tecnico")) & "<br />"
                str_html &= dtr_grupo("desde_fh") & "<br />"
                str_tecnicoanterior = dtr_grupo("tecnico")
            Else
                str_html &= dtr_grupo("desde_fh") & "<br />"
            End If
        Next

        Return str_html
    End Function

    ''' <summary>
    ''' Cancels each row on its own with the group flag off, appending every returned message so any
    ''' failure keeps the popup open.
    ''' </summary>
    Private Sub s_cancelarProgramaciones(ByVal p_dtt As DataTable, ByVal p_int_idMotivo As Integer)
        For Each dtr As DataRow In p_dtt.Rows
            lbl_mensaje.Text &= samm_logica.Programacion.f_str_cancelarProgramacion(dtr("id"), p_int_idMotivo, False,
                                                                                f_int_usuarioActual(), f_str_empresaActual("ort_programacion"))
        Next
    End Sub

    ''' <summary>
    ''' Only the table inside the cancel panel is collapsed; the panel and its "(+)" toggle stay
    ''' visible.
    ''' </summary>
    Private Sub s_escoderPnlCancelar()
        tbl_cancelarGrupo.Attributes("style") = "display:none"
    End Sub

    Private Sub s_mostrarPnlCancelar()
        tbl_cancelarGrupo.Attributes("style") = "display:"
    End Sub

    ''' <summary>
    ''' The scope checks (other days, other technicians, no holidays) appear only for type 3 when
    ''' the document subtype does not schedule planned activities. In that subtype case they are
    ''' also unchecked, so a hidden check cannot widen an edit or cancel.
    ''' </summary>
    Private Sub s_mostrarEsconderChecks(ByVal p_str As String)
        Dim obj_programacion As New ort_programacion(m_int_idProgramacion, f_int_usuarioActual)
        Dim m_obj_subtipoDocumento As New doc_subtipoDocumento(New doc_documento(obj_programacion.a_int_id_documento_ot, -1).a_int_id_subtipoDocumento, -1)

        If obj_programacion.a_int_id_tipoProgramacion <> 3 Then
            chb_noFestivos.Attributes("style") = "display:none"
            chb_otrosTecnicos.Attributes("style") = "display:none"
            chb_otrosDias.Attributes("style") = "display:none"
        Else
            ' Exceptuando el subtipo de documento que está configurado para no programar las actividades al mismo tiempo
            If Not m_obj_subtipoDocumento.a_bol_programarPlaneadas Then
                chb_noFestivos.Attributes("style") = "display:"
                chb_otrosTecnicos.Attributes("style") = "display:"
                chb_otrosDias.Attributes("style") = "display:"
            Else
                chb_noFestivos.Attributes("style") = "display:none"
                chb_otrosTecnicos.Attributes("style") = "display:none"
                chb_otrosDias.Attributes("style") = "display:none"
                chb_noFestivos.Checked = False
                chb_otrosTecnicos.Checked = False
                chb_otrosDias.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Consulta si el usuario tiene permiso para editar el registro de ort_programación asociado
    ''' </summary>
    Private Function f_programacionEditable(ByVal p_str As String) As Boolean
        ' Builds the role's permissions and answers whether it may edit ort_programacion.
        Dim obj_seguridad = New samm_logica.Seguridad
        obj_seguridad.s_setPermisos(f_str_rolActual())
        Return obj_seguridad.f_bln_tienePermiso("ort_programacion", "editar")
    End Function

    Protected Sub ort_activida_Seleccionar(sender As Object, e As EventArgs) Handles ort_activida.Seleccionar
        Dim arr_actividades = ort_activida.valorSeleccionado.Split("|")
        Dim dbl_duracion As Double

        For Each dt_actividad As String In arr_actividades
            dbl_duracion += dt_actividad.Split("@")(1)
        Next

        If dbl_duracion = 0 Then
            'Asignar la duración sugerida.
            Dim dtt_sugerido As DataTable = gen_config.f_dttgen_configes("config='duracionSugeridaProgramacion'", "", "valor", f_str_empresaActual())
            If dtt_sugerido.Rows.Count > 0 Then dbl_duracion = dtt_sugerido.Rows(0).Item("valor")
            dtt_sugerido = Nothing
        End If

        CType(slider1.FindControl("txtDuracion"), TextBox).Text = dbl_duracion.ToString()
        slider1.Slider2txt = dbl_duracion.ToString.Replace(",", ".")
        Dim txtHoraFin As TextBox = CType(slider1.FindControl("txt_horaFin"), TextBox)
        Dim dat_Fecha As DateTime = CType(fec_diaPuntual.FindControl("txt_hora"), TextBox).Text
        dat_Fecha = dat_Fecha.AddHours(dbl_duracion)
        txtHoraFin.Text = dat_Fecha.ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' The activity selector is shown only when the OT's document subtype schedules planned
    ''' activities. It is then bound to the OT and the current entry id.
    ''' </summary>
    Private Sub s_cargarActividades(ByVal p_int_ot As Integer)
        Dim bol_programarPlaneadas As Boolean = New doc_subtipoDocumento(New doc_documento(p_int_ot, -1).a_int_id_subtipoDocumento, -1).a_bol_programarPlaneadas
        If bol_programarPlaneadas Then Me.Visible = True
        ort_activida.Visible = bol_programarPlaneadas
        ort_activida.a_int_idOt = p_int_ot
        ort_activida.a_int_idProgramacion = m_int_idProgramacion
        ort_activida.s_enlazar(p_int_ot)
    End Sub

    ''' <summary>
    ''' A positive document choice reloads the OT panel (reusing the current print state as the new
    ''' flag) and its activities. When the choice differs from the stored OT and a reason applies,
    ''' the reschedule row is revealed and made mandatory. A choice of 0 or less changes nothing.
    ''' </summary>
    Protected Sub bus_documento_seleccionar(sender As Object, e As EventArgs) Handles bus_documento.seleccionar
        If bus_documento.ValorSeleccionado > 0 Then
            s_cargarInfo_OT(bus_documento.ValorSeleccionado, imbImprimir.Enabled)

            ' Carga actividades
            Me.s_cargarActividades(bus_documento.ValorSeleccionado)

            Dim obj_programacion = New ort_programacion(m_int_idProgramacion, f_int_usuarioActual)

            If bus_documento.ValorSeleccionado <> obj_programacion.a_int_id_documento_ot AndAlso m_bol_aplicaMotivoReagendamiento Then
                tr_motivoReagenda.Attributes("style") = "display:"
                hdd_obligatorio.Value = 1
            Else
                tr_motivoReagenda.Attributes("style") = "display:none"
                hdd_obligatorio.Value = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Muestra/Oculta la fila, para mostrar el documento.ot asociado
    ''' </summary>
    Protected Sub lkb_documento_Click(sender As Object, e As EventArgs) Handles lkb_documento.Click
        ' The row's visibility lives only in its style attribute, which s_inicializarControles
        ' also reads to pick the link's initial sign.
        If Me.tr_documento.Attributes("style") = "display:none" Then
            Me.tr_documento.Attributes("style") = "display:"
            Me.lkb_documento.Text = "(-)" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "agregarDocumento")
        Else
            Me.lkb_documento.Text = "(+)" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "agregarDocumento")
            Me.tr_documento.Attributes("style") = "display:none"
        End If
    End Sub

End Class
End Namespace
