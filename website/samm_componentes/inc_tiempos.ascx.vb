' Shows and edits the time entries scheduled for the activities of one technical report inside a
' work order, using the schedule id that the host supplies through m_int_programacion. s_enlazar
' loads the schedule and its report, groups their rows into one grid row per activity, fills each
' row's end time, and then enables or locks the controls according to whether the user may report.
' Selected records, dates and ids live in ViewState, so add, delete and save postbacks reuse what
' the last bind stored. Every action writes through library routines and then calls s_enlazar
' again to rebuild the grid.
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Reporte
Imports website.samm_controles
Imports website.samm_web
Imports website.samm_web.web

Namespace samm_componentes
Partial Class controles_ort_inc_tiempos
    Inherits formularioASCX

    ''' <summary>
    ''' Backed by ViewState; before the host sets it, CInt(Nothing) yields 0, which makes
    ''' s_enlazatiempos skip loading.
    ''' </summary>
    Public Property m_int_programacion() As Integer
        Get
            Return CInt(ViewState("m_int_programacion"))
        End Get
        Set(ByVal p_int_programacion As Integer)
            ViewState("m_int_programacion") = p_int_programacion
        End Set
    End Property
    ''' <summary>
    ''' Date of reference used by s_guardarTiempos when the control is not hosted under
    ''' "inc_equipo"; it reads as Date.MinValue until the host sets it.
    ''' </summary>
    Public Property m_dat_fechaSeleccionada() As Date
        Get
            Return CDate(ViewState("m_dat_fechaSeleccionada"))
        End Get
        Set(ByVal p_dat_fechaSeleccionada As Date)
            ViewState("m_dat_fechaSeleccionada") = p_dat_fechaSeleccionada
        End Set
    End Property
    ''' <summary>
    ''' Loaded report kept in ViewState, so the stored object must be serializable;
    ''' s_cambiarEstadoControlesTiempos and f_bol_actividadesFueronReportadas read it on later
    ''' postbacks.
    ''' </summary>
    Private Property m_obj_reporte() As ort_reporteTecnico
        Get
            Return DirectCast(ViewState("m_obj_reporte"), ort_reporteTecnico)
        End Get
        Set(ByVal p_obj_reporte As ort_reporteTecnico)
            ViewState("m_obj_reporte") = p_obj_reporte
        End Set
    End Property
    ''' <summary>
    ''' Set by s_enlazatiempos through Me, because that method declares a local variable with the
    ''' same name that shadows this property.
    ''' </summary>
    Private Property m_obj_programacion() As ort_programacion
        Get
            Return DirectCast(ViewState("m_obj_programacion"), ort_programacion)
        End Get
        Set(ByVal p_obj_programacion As ort_programacion)
            ViewState("m_obj_programacion") = p_obj_programacion
        End Set
    End Property

    ''' <summary>
    ''' Holds the earliest desde_fh of the report's schedule rows, taken from the first row of the
    ''' ordered query, and is passed on when adding, removing or saving times.
    ''' </summary>
    Public Property m_dat_fechafinal() As Date
        Get
            Return CDate(ViewState("m_dat_fechafinal"))
        End Get
        Set(ByVal p_dat_fechafinal As Date)
            ViewState("m_dat_fechafinal") = p_dat_fechafinal
        End Set
    End Property
    'llena los contenidos estaticos del control
    Public Overloads Sub s_enlazar()
        ' Points the inherited popup member at this control's confirmation popup before any
        ' binding happens.
        popup = pop_tiempos
        s_enlazatiempos()
        ' Runs after the grid is bound, so permission checks override the enabled states set from
        ' f_bln_empresaActualEsHoja.
        s_cambiarEstadoControlesTiempos()
        ' Must run after grvTiempos has rows, because it reads each row's lblID.
        s_enlazarHasta()
    End Sub

    Private Sub s_enlazatiempos()
        Dim m_obj_programacion As ort_programacion = Nothing
        Dim m_dtt_programacionGrupo As New DataTable
        Dim m_str_actividades As String = ""
        Dim m_bol_existe As Boolean = False
        Dim m_int_linea As Integer = 0
        Dim m_dtt_programacion As DataTable = Nothing
        txt_masTiempo.Text = String.Empty
        chb_agregarTiempo.Checked = False
        imbGuardarTiempos.Enabled = f_bln_empresaActualEsHoja()
        bti_agregarActividad.Enabled = imbGuardarTiempos.Enabled
        If m_int_programacion > 0 Then
            m_obj_programacion = New ort_programacion(m_int_programacion, f_int_usuarioActual)
            Me.m_obj_programacion = m_obj_programacion
            m_obj_reporte = New ort_reporteTecnico(m_obj_programacion.a_int_id_reporteTecnico, f_int_usuarioActual())
            ' Gets the active schedule rows for the same report and work order, sorted by start
            ' then user, with the aliased estimated-duration column.
            m_dtt_programacion = ort_programacion.f_dttort_programaciones(" active=1 and  id_reporteTecnico=" & m_obj_programacion.a_int_id_reporteTecnico & " and [id_documento.ot]=" & m_obj_programacion.a_int_id_documento_ot, "desde_fh asc,id_usuario", "id,[id_catalogo.actividad],desde_fh,[cat_catalogo.actividad_catalogo.actividad],duracion,seg_usuario_nombre,[cat_catalogo.actividad_duracionestimada] as duracionestimada_actividad,id_usuario", f_str_empresaActual("ort_programacion"))
        End If

        If Not m_dtt_programacion Is Nothing Then
            ' Adds an empty hasta_h column; grvTiempos then receives it through the column copy
            ' into the group table.
            m_dtt_programacion.Columns.Add("hasta_h", GetType(Date))
            For Each columna As DataColumn In m_dtt_programacion.Columns
                m_dtt_programacionGrupo.Columns.Add(columna.ColumnName, columna.DataType)
            Next
        End If

        ' Keeps only the first row met for each activity id. With activities 5, 7, 5 in query
        ' order, the grid gets one row for 5 (the earliest start) and one for 7; the third row is
        ' skipped because "5," already sits in m_str_actividades.
        If Not m_dtt_programacion Is Nothing AndAlso m_dtt_programacion.Rows.Count > 0 Then
            While m_int_linea < m_dtt_programacion.Rows.Count
                Dim m_dtv_programaciongrupo As New DataView(m_dtt_programacion)
                m_dtv_programaciongrupo.RowStateFilter = DataViewRowState.CurrentRows
                For Each actividad In m_str_actividades.Split(",")
                    If actividad <> "" Then
                        If CInt(actividad) = CInt(m_dtt_programacion.Rows(m_int_linea)("id_catalogo.actividad")) Then
                            m_bol_existe = True
                        End If
                    End If
                Next
                If m_bol_existe = False Then
                    ' The filter compares the activity id as text, and the DataView keeps the
                    ' table's start-time order, so i = 0 is the earliest entry for that activity.
                    m_dtv_programaciongrupo.RowFilter = "id_catalogo.actividad='" & m_dtt_programacion.Rows(m_int_linea)("id_catalogo.actividad").ToString() & "'"
                    For i As Integer = 0 To m_dtv_programaciongrupo.ToTable().Rows.Count - 1
                        If i = 0 Then
                            m_dtt_programacionGrupo.Rows.Add(m_dtt_programacionGrupo.NewRow)
                            For Each var_columna As DataColumn In m_dtv_programaciongrupo.ToTable().Columns
                                m_dtt_programacionGrupo.Rows(m_dtt_programacionGrupo.Rows.Count - 1)(var_columna.ColumnName) = m_dtv_programaciongrupo.ToTable().Rows(i)(var_columna.ColumnName)
                                m_str_actividades = m_str_actividades & m_dtt_programacion.Rows(m_int_linea)("id_catalogo.actividad") & ","
                            Next
                        End If
                    Next

                Else
                    ' Clears the flag so that the next row is checked on its own.
                    m_bol_existe = False
                End If
                m_dtv_programaciongrupo = Nothing
                m_int_linea += 1
            End While
            With grvTiempos
                ' Both keys are read back by s_asociarTempario and f_dtt_GrillaATabla through
                ' DataKeys, by row index.
                .DataKeyNames = New String() {"id", "id_catalogo.actividad"}
                .DataSource = m_dtt_programacionGrupo
                .DataBind()
                ' Row 0 holds the earliest desde_fh because the query is sorted by desde_fh
                ' ascending.
                m_dat_fechafinal = CType(m_dtt_programacion.Rows(0).Item("desde_fh"), Date)
            End With
            ' Hides delete when only one activity remains, so the grid can never be emptied from
            ' the UI.
            If grvTiempos.Rows.Count = 1 Then
                grvTiempos.Rows(0).FindControl("bti_Eliminar").Visible = False
            End If
        End If

        ' Points the activity picker at the same report and work order, so newly selected
        ' activities apply to this schedule.
        Ort_actividades2.a_int_idReporte = m_obj_programacion.a_int_id_reporteTecnico
        Ort_actividades2.a_int_idOt = m_obj_programacion.a_int_id_documento_ot
        Ort_actividades2.a_bol_ocultarBoton = True
        Ort_actividades2.a_bol_tab = True
        Ort_actividades2.s_enlazar(m_obj_programacion.a_int_id_reporteTecnico)

        s_asociarTempario()

        ' The checkbox was cleared at the start of this method, so the extra-time box and its
        ' validator start hidden and disabled after every bind.
        txt_masTiempo.Style("display") = IIf(chb_agregarTiempo.Checked, "", "none")
        If chb_agregarTiempo.Checked = False Then
            rfv_masTiempo.Enabled = False
        End If
        ' Client-side toggle that shows or hides the extra-time box and switches its required
        ' validator, without a postback.
        chb_agregarTiempo.Attributes("onclick") = "javascript:if(document.getElementById('" & chb_agregarTiempo.ClientID & "').checked)" & _
       "{document.getElementById('" & txt_masTiempo.ClientID & "').style.display='';" & _
        "document.getElementById('" & rfv_masTiempo.ClientID & "').enabled=true;" & _
       "document.getElementById('" & rfv_masTiempo.ClientID & "').style.display=''" & _
        "}else{document.getElementById('" & txt_masTiempo.ClientID & "').style.display='none';" & _
        "document.getElementById('" & rfv_masTiempo.ClientID & "').enabled=false;" & _
        "document.getElementById('" & rfv_masTiempo.ClientID & "').style.display='none'" & _
         "}"
        ' Limits typing to numbers, with the culture's currency decimal separator.
        txt_masTiempo.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

    End Sub

    Public Sub s_enlazarHasta()
        Dim m_obj_programacion As ort_programacion
        For Each fila As GridViewRow In grvTiempos.Rows
            ' Loads each row's schedule record again by the id in lblID; -1 is passed in place of
            ' a user id.
            m_obj_programacion = New ort_programacion(CType(DirectCast(fila.FindControl("lblID"), Label).Text, Integer), -1)
            Dim txtCantidadClientID As String = fila.FindControl("txtCantidad").ClientID
            DirectCast(fila.FindControl("txtCantidad"), TextBox).Enabled = False
            ' End time = start plus duration in hours; for example, a start of 08:30 with duration
            ' 1.5 gives 10:00.
            Dim m_dat_hasta_h As String = m_obj_programacion.a_dat_desde_fh.AddHours(m_obj_programacion.a_dbl_duracion)
            DirectCast(fila.FindControl("txtHasta"), fechaAvanzada).FechaSeleccionada = CDate(m_dat_hasta_h)
            Dim m_clientid_hasta_h As String = DirectCast(fila.FindControl("txtHasta"), fechaAvanzada).ClientIDHora
            ' Passes the start as unpadded "H:M" (for example "8:5"), plus the client ids of the
            ' end-hour box and the quantity box, so the browser can recompute the quantity when
            ' the end hour changes.
            DirectCast(fila.FindControl("txtHasta"), fechaAvanzada).onTxtHoraChange = "javascript:calcularFechaFinDesdeDuracionTiempo('" & m_obj_programacion.a_dat_desde_fh.Hour & ":" & m_obj_programacion.a_dat_desde_fh.Minute & "','" & m_clientid_hasta_h & "','" & txtCantidadClientID & "');"
        Next fila
    End Sub

    Public Sub s_agregarActividades()
        Dim mensajeError As String = ""
        Dim tiempo As Double = 0
        ' Rejects the whole selection if any of its activities already has schedule rows in this
        ' report.
        If f_bol_actividadesFueronReportadas(Ort_actividades2.valorSeleccionado) = False Then
            If chb_agregarTiempo.Checked Then
                ' Extra time is the typed number, or 1 when the box holds text that is not
                ' numeric; it stays 0 when the checkbox is unchecked.
                tiempo = IIf(IsNumeric(txt_masTiempo.Text), CDbl(txt_masTiempo.Text), 1)
            End If
            mensajeError = f_str_agregarActividades(m_obj_programacion, Ort_actividades2.valorSeleccionado, chb_agregarTiempo.Checked, tiempo, m_dat_fechafinal, f_int_usuarioActual(), f_str_empresaActual("ort_programacion"), f_str_licencia(True))
            lblMensajeTiempos.Text = mensajeError

            ' Resets the picker's selection to "0" before rebinding, so the same activities are
            ' not submitted again.
            Ort_actividades2.valorSeleccionado = CStr(0)
            Ort_actividades2.s_enlazar(Ort_actividades2.a_int_idReporte)
            s_enlazatiempos()
        Else
            lblMensajeTiempos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actividadesRepetidas")
        End If
    End Sub

    Public Sub s_asociarTempario()
        Dim m_dbl_tiempoTempario As Double
        For Each fila As GridViewRow In grvTiempos.Rows
            ' A return of -1 means no standard time was found; the label then keeps its bound
            ' value.
            m_dbl_tiempoTempario = samm_logica.Catalogo.f_dbl_tiempoTropicalizado(CType(grvTiempos.DataKeys(fila.RowIndex)("id_catalogo.actividad"), Integer), f_str_empresaActual("cat_detalleTempario"))
            If m_dbl_tiempoTempario <> -1 Then
                DirectCast(fila.FindControl("lblTempario"), Label).Text = m_dbl_tiempoTempario
            End If
        Next
    End Sub

    Public Function f_bln_validarHorarios() As Boolean
        Dim m_bln_resultado As Boolean = True
        Dim m_dat_desdeH As Date = Nothing
        Dim m_int_usuario As Integer = 0
        For Each fila As GridViewRow In grvTiempos.Rows
            ' Each row's record is reloaded and given the duration typed in the grid; the start
            ' times are chained per user, so each row begins where that user's previous row ended.
            Dim m_obj_programacion As New ort_programacion(CType(DirectCast(fila.FindControl("lblID"), Label).Text, Integer), -1)
            m_obj_programacion.a_dbl_duracion = CDbl(DirectCast(fila.FindControl("txtCantidad"), TextBox).Text)
            If m_obj_programacion.a_int_id_usuario <> m_int_usuario Then
                m_int_usuario = m_obj_programacion.a_int_id_usuario
                m_dat_desdeH = Nothing
            End If
            If m_dat_desdeH <> Nothing Then
                m_obj_programacion.a_dat_desde_fh = m_dat_desdeH
            End If
            ' With a start of 08:00 and 2 hours, the next row for the same user is set to begin at
            ' 10:00; when the user changes, the chain restarts from that row's stored start.
            m_dat_desdeH = m_obj_programacion.a_dat_desde_fh.AddHours(m_obj_programacion.a_dbl_duracion)
        Next
        Return m_bln_resultado
    End Function

    Public Sub s_guardarTiempos()
        Dim m_dtt_tiempos As DataTable
        m_dtt_tiempos = f_dtt_GrillaATabla()

        ' Under the "inc_equipo" container the saved times use the earliest start of the schedule;
        ' under any other host they use the host-supplied selected date.
        If NamingContainer.ID = "inc_equipo" Then
            f_str_guardarTiempos(Me.m_obj_programacion, m_dtt_tiempos, Me.m_dat_fechafinal, f_int_usuarioActual, f_str_empresaActual("ort_programacion"), f_str_licencia(True), False)
        Else
            f_str_guardarTiempos(Me.m_obj_programacion, m_dtt_tiempos, Me.m_dat_fechaSeleccionada, f_int_usuarioActual, f_str_empresaActual("ort_programacion"), f_str_licencia(True), False)
        End If
    End Sub

    Public Function f_dtt_GrillaATabla() As DataTable
        ' Columns are untyped, so every value is stored as a string; f_str_guardarTiempos and
        ' f_str_quitarActividad read the table in grid row order.
        Dim m_dtt_tiempos As New DataTable()
        m_dtt_tiempos.Columns.Add("id")
        m_dtt_tiempos.Columns.Add("cantidad")
        m_dtt_tiempos.Columns.Add("id_catalogoActividad")
        m_dtt_tiempos.Columns.Add("hasta_h")
        Dim fila As GridViewRow
        Dim dr_nueva As DataRow
        Dim m_str_cantidad As String = ""
        Dim m_dat_hora As Date
        For Each fila In grvTiempos.Rows
            dr_nueva = m_dtt_tiempos.NewRow()
            dr_nueva("id") = grvTiempos.DataKeys(fila.RowIndex)("id")
            dr_nueva("id_catalogoActividad") = grvTiempos.DataKeys(fila.RowIndex)("id_catalogo.actividad")
            m_str_cantidad = DirectCast(fila.FindControl("txtCantidad"), TextBox).Text
            ' A quantity that is blank or not numeric is sent as 0, not rejected.
            If IsNumeric(m_str_cantidad) Then
                dr_nueva("cantidad") = CDbl(m_str_cantidad)
            Else
                dr_nueva("cantidad") = 0
            End If
            m_dat_hora = DirectCast(fila.FindControl("txtHasta"), fechaAvanzada).FechaSeleccionada
            ' Pads hour and minute to two digits, so 9:05 becomes "09:05".
            dr_nueva("hasta_h") = IIf(m_dat_hora.Hour.ToString.Length = 1, "0" & m_dat_hora.Hour.ToString, m_dat_hora.Hour.ToString) & ":" & IIf(m_dat_hora.Minute.ToString.Length = 1, "0" & m_dat_hora.Minute.ToString, m_dat_hora.Minute.ToString)
            m_dtt_tiempos.Rows.Add(dr_nueva)
        Next

        Return m_dtt_tiempos
    End Function

    Public Sub s_quitarActividad()
        Dim mensajeError As String = ""
        ' Relies on grvTiempos.SelectedIndex, which grvTiempos_RowDeleting set before the
        ' confirmation popup opened.
        mensajeError = f_str_quitarActividad(m_obj_programacion, f_dtt_GrillaATabla, grvTiempos.SelectedIndex, m_dat_fechafinal, f_int_usuarioActual(), f_str_empresaActual("ort_programacion"), f_str_licencia(True))
        lblMensajeTiempos.Text = mensajeError
        s_enlazar()
    End Sub

    Private Sub s_cambiarEstadoControlesTiempos()

        ' Does nothing when no report has been loaded, leaving the enabled states set in
        ' s_enlazatiempos.
        If Not m_obj_reporte Is Nothing Then
            Dim m_bol_puedereportar As Boolean = f_bol_puedereportar(m_obj_reporte.a_int_id, f_int_usuarioActual(), f_str_empresaActual)
            bti_agregarActividad.Enabled = m_bol_puedereportar
            grvTiempos.Enabled = m_bol_puedereportar
            imbGuardarTiempos.Enabled = m_bol_puedereportar
            Ort_actividades2.s_establecerBloqueo(m_bol_puedereportar)
            chb_agregarTiempo.Enabled = m_bol_puedereportar
        End If

    End Sub

    ''' <summary>
    ''' The selection string is a list separated by "|", and each item starts with an activity id
    ''' before "@"; for example, "12@a|15@b" yields the query list "12,15".
    ''' </summary>
    Private Function f_bol_actividadesFueronReportadas(ByVal p_str_actividades As String) As Boolean
        Dim m_str_actividades As String = ""
        For Each actividad As String In p_str_actividades.Split("|")
            Dim m_int_actividad As Integer
            If Integer.TryParse(actividad.Split("@")(0), m_int_actividad) Then
                m_str_actividades &= "," & m_int_actividad
            End If
        Next
        ' Items whose prefix is not an integer are dropped; if none remain, no query is run and
        ' the result is False.
        If m_str_actividades = "" Then
            Return False
        End If
        m_str_actividades = m_str_actividades.Substring(1)

        Return ort_programacion.f_dttort_programaciones("[id_catalogo.actividad] in (" & m_str_actividades & ") and id_reporteTecnico=" & m_obj_reporte.a_int_id, "", "[id_catalogo.actividad]", f_str_empresaActual("ort_programacion")).Rows.Count > 0
    End Function

    Protected Sub grvTiempos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grvTiempos.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            For Each celda As TableCell In e.Row.Cells
                ' Swaps the literal header text "hasta" for the localized column name.
                If celda.Text = "hasta" Then
                    celda.Text = f_str_textoDesdeArchivoRecurso("res_nombreColumna", "hasta")
                End If
            Next
        End If
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Same numeric-only keypress filter as the extra-time box, but it uses the number
            ' decimal separator instead of the currency one.
            DirectCast(e.Row.FindControl("txtCantidad"), TextBox).Attributes("onkeypress") = "javascript: return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"
        End If
    End Sub
    Protected Sub grvTiempos_RowDeleting(sender As Object, e As GridViewDeleteEventArgs) Handles grvTiempos.RowDeleting
        ' Nothing is deleted here; only the row index is recorded and the confirmation popup is
        ' opened.
        grvTiempos.SelectedIndex = e.RowIndex
        With pop_tiempos
            .a_str_titulo = Resources.res_controles.eliminar
            .a_str_control = ""
            .a_bol_mostrarSAMM = True
            ' The text before "|" comes back as CommandArgument when the user accepts, which is
            ' how pop_tiempos_aceptar knows to remove the activity.
            .a_str_parametro = "eliminarAct|" & Resources.res_mensajes.confirmarEliminacion
            .a_bol_visible = True
        End With
    End Sub
    Protected Sub pop_tiempos_aceptar(sender As Object, e As EventArgs) Handles pop_tiempos.aceptar
        If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, CommandEventArgs).CommandArgument = "eliminarAct" Then
                s_quitarActividad()
            End If
        End If
    End Sub
    Protected Sub imbGuardarTiempos_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardarTiempos.Click
        ' The grid is saved first and then rebuilt from the stored data, so unsaved edits in other
        ' rows are replaced by what was saved.
        s_guardarTiempos()
        s_enlazar()
    End Sub
    Protected Sub bti_agregarActividad_Click(sender As Object, e As ImageClickEventArgs) Handles bti_agregarActividad.Click
        ' An empty selection does nothing; s_agregarActividades rebinds as well, and this handler
        ' then calls s_enlazar again.
        If Ort_actividades2.valorSeleccionado <> "" Then
            s_agregarActividades()
            s_enlazar()
        End If
    End Sub
End Class
End Namespace
