' Lets a user record, edit or delete the start and end horometer readings of one equipment's work
' shift. A host sets the date with s_establecerFecha, then calls s_establecerParametro with the
' equipment id. That call resets the labels, derives the shift window from the configured event
' hour, pre-fills the start reading from the latest traceability record and loads any existing
' start and end shift records. The ids of those records are kept in ViewState, so that on postback
' f_str_guardar and the delete handler pass the same ids to f_str_guardarTurno and
' f_str_eliminarTurno. After a successful delete the control rebinds itself by running
' s_establecerParametro again.
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_cnt_pop_turnos
    Inherits Componente

    Protected WithEvents Pabnel1 As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents chb_guardarTurno As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_inicio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtNuevoHorometro As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_horometro As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ftb_horometro As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fecFecha As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fin As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label2_f As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtNuevoHorometro_f As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_horometro_f As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ftb_horometro_f As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_horasTotales As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_horasTotales As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3_f As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fecFecha_f As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_notas As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_notas As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btiEliminar As Global.controles.BotonImagen
    Protected WithEvents btiAceptar As Global.controles.BotonImagen
    Protected WithEvents hdd_id_turnoIni As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hdd_id_turnoFin As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents lblmensaje As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Equipment id taken from the host's parameter string. ViewState keeps it across postbacks,
    ''' and an unset entry reads as 0.
    ''' </summary>
    Public Property a_int_idEquipo As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property
    ''' <summary>
    ''' Base date of the shift window. When unset it reads as the default Date, which
    ''' s_establecerParametro replaces with Now.
    ''' </summary>
    Public Property a_dat_fecha As Date
        Get
            Return ViewState("a_dat_fecha")
        End Get
        Set(ByVal value As Date)
            ViewState("a_dat_fecha") = value
        End Set
    End Property
    ''' <summary>
    ''' Id of the loaded start-of-shift record, or 0 when none was found. It is passed to save and
    ''' delete so they work on that record.
    ''' </summary>
    Private Property m_int_idTurnoIni As Integer
        Get
            If ViewState("m_int_idTurnoIni") Is Nothing Then
                Return 0
            End If
            Return ViewState("m_int_idTurnoIni")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idTurnoIni") = value
        End Set
    End Property
    ''' <summary>
    ''' Same as m_int_idTurnoIni, but for the end-of-shift record.
    ''' </summary>
    Private Property m_int_idTurnoFin As Integer
        Get
            If ViewState("m_int_idTurnoFin") Is Nothing Then
                Return 0
            End If
            Return ViewState("m_int_idTurnoFin")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idTurnoFin") = value
        End Set
    End Property
    ''' <summary>
    ''' Configured event hour as "HH:MM", read from gen_config once and cached in ViewState. It
    ''' falls back to "00:00" when no config row exists. Callers split it on ":" and read parts 0
    ''' and 1, so both parts must be present.
    ''' </summary>
    Private ReadOnly Property m_str_horaEvento As String
        Get
            If ViewState("m_str_horaEvento") Is Nothing Then
                Dim l_dtt_cng As DataTable = gen_config.f_dttgen_configes("config='" & enu_config.Horaevento.ToString & "'", "", "valor", f_str_empresaActual("gen_config"))
                Dim l_str_horaEvento As String = "00:00"
                If l_dtt_cng.Rows.Count > 0 Then
                    l_str_horaEvento = l_dtt_cng.Rows(0).Item("valor")
                End If
                ViewState("m_str_horaEvento") = l_str_horaEvento
            End If
            Return ViewState("m_str_horaEvento")
        End Get
    End Property


    ''' <summary>
    ''' Controls are initialized before binding because the bind steps overwrite their texts and
    ''' dates. The accept button stays disabled when the id is 0 or less.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        s_inicializarControles()
        a_int_idEquipo = p_str
        btiAceptar.Enabled = a_int_idEquipo > 0
        ' Nothing compares equal to the default Date, so an unset a_dat_fecha becomes the current
        ' date and time.
        If a_dat_fecha = Nothing Then
            a_dat_fecha = Now
        End If
        s_calcularFechaTurno(a_dat_fecha)
        s_enlazarInfoEquipo(a_int_idEquipo)
        s_enlazarTurno()
    End Sub

    ''' <summary>
    ''' The notes field is shown only when the query string has ex=mina. Both horometer boxes accept
    ''' the culture's decimal separator.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim l_str_ex = Request.QueryString("ex")
        If l_str_ex = "mina" Then
            lbl_notas.Visible = True
            txt_notas.Visible = True
        End If
        Pabnel1.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "turnos")
        lbl_fin.Text = Resources.res_etiquetas_dis.finTurno
        lbl_inicio.Text = Resources.res_etiquetas_dis.iniciaTurno
        lbl_horasTotales.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "horasTotales")
        txt_horasTotales.Attributes("readonly") = "readonly"
        lbl_notas.Text = "Productividad:"
        txt_notas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

        ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometro.ValidChars = "," Then
            txtNuevoHorometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        ftb_horometro_f.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometro_f.ValidChars = "," Then
            txtNuevoHorometro_f.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        chb_guardarTurno.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "registrarTurno")
        ' The confirmation returns false on cancel, which stops the click from posting back.
        btiEliminar.OnClientClick = "if(!confirm('" & Resources.res_mensajes.confirmarEliminacion & "'))return false;"
    End Sub

    ''' <summary>
    ''' Wires the client-side difference calculation, pre-fills the start reading and decides
    ''' whether the save box starts checked.
    ''' </summary>
    Private Sub s_enlazarInfoEquipo(ByVal p_int_idEquipo As Integer)
        'aquí se prepara el código para la comparación de horas esperadas contra horas disponibles
        txtNuevoHorometro_f.Attributes("onblur") = "javascript:calcularDiferencia('" & txtNuevoHorometro.ClientID & "','" & txtNuevoHorometro_f.ClientID & "','" & txt_horasTotales.ClientID & "'," & f_dbl_horasEsperadas(a_int_idEquipo) & ")"

        'en esta sección se buscará el último horometro activo del equipo inmediatamente anterior al turno seleccionado
        Dim l_dtt_trazabilidad As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & enu_tipoTrazabilidad.labordiaria & " and id_equipo=" & p_int_idEquipo & " and fecha_ff<=" & Idae.f_str_fechaBD_hora(a_dat_fecha.AddHours(m_str_horaEvento.Split(":")(0))), "fecha_ff desc", "top 1 id,fecha_ff,horometro", f_str_empresaActual("equ_trazabilidad"))
        ' A null horometer leaves the start box as it was.
        If l_dtt_trazabilidad.Rows.Count > 0 AndAlso Not f_bol_esDBNULL(l_dtt_trazabilidad.Rows(0).Item("horometro").GetType) Then
            Me.txtNuevoHorometro.Text = l_dtt_trazabilidad.Rows(0).Item("horometro")
        End If
        ' The window covers the 24 hours that start at the date plus the full event hour. For
        ' "06:30" that is D 06:30 up to, but not including, D+1 06:30.
        Dim l_dtt_evento As DataTable = dis_evento.f_dttdis_eventos("id_equipo=" & Me.a_int_idEquipo & " and fechaHoraInicio_ff>=" & Idae.f_str_fechaBD_hora(a_dat_fecha.AddHours(CInt(m_str_horaEvento.Split(":")(0))).AddMinutes(CInt(m_str_horaEvento.Split(":")(1)))) & " and fechaHoraInicio_ff<" & Idae.f_str_fechaBD_hora(a_dat_fecha.AddDays(1).AddHours(CInt(m_str_horaEvento.Split(":")(0))).AddMinutes(CInt(m_str_horaEvento.Split(":")(1)))), "", "id,evento,notas,seg_usuario_nombre,dis_motivoEvento_motivoEvento,fechaHoraInicio_ff as fechaHoraInicio_hh,duracion_hh as fechaHoraFin_hh,(select top 1 horometro from equ_trazabilidad where id_evento=view_dis_evento.id) as equ_trazabilidad_horometro", f_str_empresaActual("dis_evento"))
        ' Saving a shift is proposed only when no events fall inside that window.
        chb_guardarTurno.Checked = l_dtt_evento.Rows.Count = 0

    End Sub
    Protected Sub btiAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        f_str_guardar()
    End Sub
    ''' <summary>
    ''' Public so a host page can trigger the save. It returns "" when the save succeeds, and also
    ''' when the box is unchecked or the control is hidden. Otherwise it returns a localized
    ''' message, which is also shown in lblmensaje.
    ''' </summary>
    Public Function f_str_guardar() As String
        Dim l_str_res As String = ""
        If chb_guardarTurno.Checked And Me.Visible Then
            If fecFecha.FechaSeleccionada < fecFecha_f.FechaSeleccionada Then
                If IsNumeric(txtNuevoHorometro.Text) And IsNumeric(txtNuevoHorometro_f.Text) Then
                    ' Equal readings are accepted. A start of 1200 with an end of 1195 gives
                    ' horometroMayor.
                    If CDbl(txtNuevoHorometro.Text) <= CDbl(txtNuevoHorometro_f.Text) Then
                        ' The existing record ids go along with the readings and are 0 when there
                        ' is none. A non-empty result is a resource key and is translated below.
                        l_str_res = f_str_guardarTurno(Me.a_int_idEquipo, fecFecha.FechaSeleccionada, fecFecha_f.FechaSeleccionada, CDbl(IIf(txtNuevoHorometro.Text = "", 0, CDbl(txtNuevoHorometro.Text))), CDbl(IIf(txtNuevoHorometro_f.Text = "", 0, CDbl(txtNuevoHorometro_f.Text))), txt_notas.Text, m_int_idTurnoIni, m_int_idTurnoFin, f_int_usuarioActual(), f_str_empresaActual("equ_trazabilidad"))
                        If l_str_res <> "" Then
                            l_str_res = f_str_textoDesdeArchivoRecurso("res_mensajes", l_str_res)
                        End If
                    Else
                        l_str_res = f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroMayor")
                    End If
                Else
                    l_str_res = f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroVacio")
                End If
            Else
                l_str_res = Resources.res_mensajes.fechaInvalida
            End If
            lblmensaje.Text = l_str_res
        End If
        Return l_str_res
    End Function

    Public Sub s_establecerFecha(ByVal p_dat_fecha As Date)
        a_dat_fecha = p_dat_fecha
    End Sub

    ''' <summary>
    ''' The equipment's a_dbl_promedioHoras becomes the last argument of calcularDiferencia on the
    ''' client.
    ''' </summary>
    Private Function f_dbl_horasEsperadas(ByVal p_int_idEquipo As Integer) As Double
        Return New equ_equipo(p_int_idEquipo, -1).a_dbl_promedioHoras
    End Function

    ''' <summary>
    ''' Both date pickers are reset to Nothing. After this, s_establecerFecha and
    ''' s_establecerParametro must run again before the form is usable.
    ''' </summary>
    Public Sub s_limpiarControles()
        txt_horasTotales.Text = ""
        txtNuevoHorometro_f.Text = ""
        txtNuevoHorometro.Text = ""
        lblmensaje.Text = ""
        txt_notas.Text = ""
        fecFecha.FechaSeleccionada = Nothing
        fecFecha_f.FechaSeleccionada = Nothing
    End Sub

    ''' <summary>
    ''' An event hour before noon opens the shift on the given date, otherwise it closes it there.
    ''' "06:30" on D midnight gives D 06:30 to D+1 06:30. "18:00" gives D-1 18:00 to D 18:00.
    ''' </summary>
    Private Sub s_calcularFechaTurno(ByVal p_dat_fecha As Date)
        If CInt(m_str_horaEvento.Split(":")(0)) < 12 Then
            fecFecha.FechaSeleccionada = p_dat_fecha.AddHours(m_str_horaEvento.Split(":")(0)).AddMinutes(m_str_horaEvento.Split(":")(1))
            fecFecha_f.FechaSeleccionada = fecFecha.FechaSeleccionada.AddDays(1)
        Else
            fecFecha_f.FechaSeleccionada = p_dat_fecha.AddHours(m_str_horaEvento.Split(":")(0)).AddMinutes(m_str_horaEvento.Split(":")(1))
            fecFecha.FechaSeleccionada = fecFecha_f.FechaSeleccionada.AddDays(-1)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the computed defaults with stored shift records when they exist and records their
    ''' ids for save and delete.
    ''' </summary>
    Private Sub s_enlazarTurno()
        ' The start-of-shift search uses the same rule as s_calcularFechaTurno. Before noon it
        ' covers D to D+1, otherwise D-1 to D.
        Dim l_dat_fechaini As Date = IIf(CInt(m_str_horaEvento.Split(":")(0)) < 12, a_dat_fecha, a_dat_fecha.AddDays(-1))
        Dim l_dat_fechafin As Date = IIf(CInt(m_str_horaEvento.Split(":")(0)) < 12, a_dat_fecha.AddDays(1), a_dat_fecha)
        Dim l_dtt_trazabilidadini As DataTable = Nothing

        ' The first inicioturno match overwrites the start reading pre-filled by
        ' s_enlazarInfoEquipo, as well as the start time.
        Dim l_dtt_trazabilidad As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad=" & enu_tipoTrazabilidad.inicioturno & " and id_equipo=" & Me.a_int_idEquipo & " and fecha_ff>=" & Idae.f_str_fechaBD(l_dat_fechaini) & " and fecha_ff<=" & Idae.f_str_fechaBD(l_dat_fechafin), "", "id", "01")
        If l_dtt_trazabilidad.Rows.Count > 0 Then
            Dim l_equ_traini As New equ_trazabilidad(l_dtt_trazabilidad.Rows(0).Item("id"), -1)
            Me.hdd_id_turnoIni.Value = l_equ_traini.a_int_id
            m_int_idTurnoIni = l_equ_traini.a_int_id
            Me.txtNuevoHorometro.Text = l_equ_traini.a_dbl_horometro
            Me.fecFecha.FechaSeleccionada = l_equ_traini.a_dat_fecha_ff
        Else
            Me.hdd_id_turnoIni.Value = ""
            m_int_idTurnoIni = 0
        End If
        ' This search is keyed on the start time set just above, so it must run after the start
        ' record is loaded. The first finturno match fills the end reading, the end time and the
        ' notes.
        l_dtt_trazabilidadini = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad=" & enu_tipoTrazabilidad.finturno & " and id_equipo=" & Me.a_int_idEquipo & " and fecha_ff>" & Idae.f_str_fechaBD(Me.fecFecha.FechaSeleccionada.AddDays(1)), "", "id", "01")

        If l_dtt_trazabilidadini.Rows.Count > 0 Then
            Dim l_equ_trafin As New equ_trazabilidad(l_dtt_trazabilidadini.Rows(0).Item("id"), -1)
            Me.hdd_id_turnoFin.Value = l_equ_trafin.a_int_id
            m_int_idTurnoFin = l_equ_trafin.a_int_id
            Me.txtNuevoHorometro_f.Text = l_equ_trafin.a_dbl_horometro
            Me.fecFecha_f.FechaSeleccionada = l_equ_trafin.a_dat_fecha_ff
            Me.txt_notas.Text = l_equ_trafin.a_str_trazabilidad
        Else
            Me.hdd_id_turnoFin.Value = ""
            m_int_idTurnoFin = 0
        End If


        ' Delete is offered only when both records were found, since it removes them as a pair.
        If hdd_id_turnoFin.Value <> "" And hdd_id_turnoIni.Value <> "" Then
            btiEliminar.Visible = True
        Else
            btiEliminar.Visible = False
        End If
        ' Total hours are computed only when both records were found. For example, 1200.5 to 1208
        ' gives 7.5.
        If l_dtt_trazabilidadini.Rows.Count > 0 And l_dtt_trazabilidad.Rows.Count > 0 Then
            Me.txt_horasTotales.Text = CDbl(Me.txtNuevoHorometro_f.Text) - CDbl(Me.txtNuevoHorometro.Text)
        End If

    End Sub

    ''' <summary>
    ''' Client id of the end time's hour input, for use by host-page scripts.
    ''' </summary>
    Public Function f_str_IDHoraFinTurno() As String
        Return fecFecha_f.ClientIDHora
    End Function

    ''' <summary>
    ''' Deletes both records. On success it clears the form and rebinds with the same date and
    ''' equipment. On failure it shows the returned message and leaves the form unchanged.
    ''' </summary>
    Protected Sub btiEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiEliminar.Click
        Dim l_str_resultado As String = ""
        l_str_resultado = f_str_eliminarTurno(m_int_idTurnoIni, m_int_idTurnoFin, f_str_empresaActual(), f_int_usuarioActual())
        If l_str_resultado = "" Then
            lblmensaje.Text = ""
            s_limpiarControles()
            s_establecerFecha(a_dat_fecha)
            ' The integer id is converted implicitly to the string parameter. It is then parsed
            ' back into a_int_idEquipo.
            s_establecerParametro(a_int_idEquipo)
        Else
            lblmensaje.Text = l_str_resultado
        End If

    End Sub
End Class
End Namespace
