' Edits the visit schedule of one contract detail record. The contract id is kept in ViewState
' across postbacks, and the detail record comes from a_int_idRegistro. s_enlazar fills the lists
' on first load, then the date pickers from the contract, then the stored values when a record
' exists. The chlP, chlT and chlA check boxes exclude one another and decide which fields
' s_guardar reads. s_guardar always writes lbl_mensaje, and bti_aceptar_Click raises OnAceptar
' only when that message is empty. On postback, Page_Load recomputes the client-side visibility
' and validator state from the posted selections.
Imports System.Web.UI.WebControls
Imports AjaxControlToolkit
Imports capadatos.samm_datos
Imports capadatos
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cnt_inc_generarEstrtegia
    Inherits Componente

    ''' <summary>
    ''' Rebuilt on every s_enlazar call, including postbacks, from a_int_idRegistro and the current
    ''' user. It supplies the contract id fallback and the stored values shown by s_cargarDetalle.
    ''' </summary>
    Private m_obj_detalle As cnt_contratoDetalleVisita
    ''' <summary>
    ''' Backed by ViewState so it survives postbacks. Before any assignment the ViewState entry is
    ''' Nothing, which converts to 0, and s_enlazar treats 0 as "no contract given".
    ''' </summary>
    Property a_int_idContrato() As Integer

        Get
            Return ViewState("a_int_idContrato")
        End Get

        Set(ByVal value As Integer)
            ViewState("a_int_idContrato") = value
        End Set

    End Property
    ''' <summary>
    ''' The string is converted implicitly to Integer. Non-numeric text throws an
    ''' InvalidCastException at this assignment.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idContrato = p_str
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        If Not IsPostBack Then
            s_inicializarControles()
        End If
        ' Built before the contract fallback below, because its stored a_int_id_contrato is the
        ' source when no contract was set.
        m_obj_detalle = New cnt_contratoDetalleVisita(Me.a_int_idRegistro, f_int_usuarioActual)
        ' If no contract id came through s_establecerParametro or earlier ViewState, the detail
        ' record's own contract is used.
        If Me.a_int_idContrato = 0 Then
            Me.a_int_idContrato = m_obj_detalle.a_int_id_contrato
        End If
        ' Order matters: the contract dates overwrite the Today default set during initialisation,
        ' and s_cargarDetalle below then overwrites fec_inicioVisitas and fec_inicioVisitasInicial
        ' with the stored date for an existing record.
        s_cargarFecha(New cnt_contrato(Me.a_int_idContrato, f_int_usuarioActual))
        ' A second contract load fills the other picker, fec_inicioVisitasInicial. Both calls
        ' write the same two labels.
        s_cargarFechaInicial(New cnt_contrato(Me.a_int_idContrato, f_int_usuarioActual))
        ' Only a positive id means a stored record exists, so a new record keeps the
        ' contract-derived dates.
        If p_id > 0 Then
            s_cargarDetalle(m_obj_detalle)
        End If
    End Sub
    ''' <summary>
    ''' Runs only on the first request. The list items and client attributes added here are carried
    ''' by ViewState afterwards, so calling it again on postback would duplicate every item.
    ''' </summary>
    Private Sub s_inicializarControles()
        chlP.Checked = True
        chlT.Checked = False
        s_mostrarPaneles()


        ' The client script receives the ClientIDs of the strategy list, the first day list and
        ' their validators, so it can show them and toggle their validators in the browser.
        Me.drp_frecuencia.Attributes("onchange") = "javascript:habilitarEstrategia(event,'" & Me.drp_estrategia.ClientID & "','" & Me.rfv_estrategia.ClientID & "','" & Me.drp_dias_1.ClientID & "','" & Me.rfv_dias_1.ClientID & "')"

        ' Strategy values are "" for the prompt, then 0 to 5. Value 0 selects the day-of-month
        ' list (drp_dias_1) and any other value selects the weekday list (drp_dias_2), both here
        ' and in s_establecerPropiedadesAntesPostBack.
        Me.drp_estrategia.Items.Add(New ListItem(Resources.res_controles.seleccione, ""))
        Me.drp_estrategia.Items.Add(New ListItem("Dia Calendario", "0"))
        Me.drp_estrategia.Items.Add(New ListItem("1ro", "1"))
        Me.drp_estrategia.Items.Add(New ListItem("2do", "2"))
        Me.drp_estrategia.Items.Add(New ListItem("3ro", "3"))
        Me.drp_estrategia.Items.Add(New ListItem("4to", "4"))
        Me.drp_estrategia.Items.Add(New ListItem("Ultimo", "5"))
        
        Me.drp_estrategia.Attributes("onchange") = "javascript:habilitarDias(event,'" & Me.drp_dias_1.ClientID & "','" & Me.drp_dias_2.ClientID & "','" & Me.rfv_dias_1.ClientID & "','" & Me.rfv_dias_2.ClientID & "')"

        ' Day numbers 1 to 31 are added first, and the prompt is then inserted at index 0 so it
        ' appears first.
        For i As Integer = 1 To 31
            Me.drp_dias_1.Items.Add(New ListItem(CType(i, String), CType(i, String)))
        Next

        Me.drp_dias_1.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        Me.drp_dias_2.Items.Add(New ListItem(Resources.res_controles.seleccione, ""))
        ' Seven consecutive dates formatted with "dddd" give the seven weekday names in the server
        ' culture, valued 1 to 7 in that order.
        Me.drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 3, 31), "dddd"), "1"))
        Me.drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 1), "dddd"), "2"))
        Me.drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 2), "dddd"), "3"))
        Me.drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 3), "dddd"), "4"))
        Me.drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 4), "dddd"), "5"))
        Me.drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 5), "dddd"), "6"))
        Me.drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 6), "dddd"), "7"))

        ' Only a starting value. s_cargarFecha overwrites it later in the same s_enlazar call.
        Me.fec_inicioVisitas.FechaSeleccionada = Today()

        Me.pnlTemparioDias.Visible = False
        Me.chk_temparioModelo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "temparioPredeterminadoEquipo")
        Me.chlA.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "automatico")
        Me.lbl_diaHabil.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_diahabil")
        ' The prompt item carries value 0, distinct from the enum values added after it.
        drp_diaHabil.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), 0))
        drp_diaHabil.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", enu_diaHabil.SinEscogencia.ToString), enu_diaHabil.SinEscogencia))
        drp_diaHabil.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", enu_diaHabil.Siguiente.ToString), enu_diaHabil.Siguiente))
        drp_diaHabil.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", enu_diaHabil.Anterior.ToString), enu_diaHabil.Anterior))
    End Sub
    ''' <summary>
    ''' The picker gets the later of the contract start and the current moment. For example, a
    ''' contract starting next month shows its start date, while one that already started shows Now,
    ''' including the time of day.
    ''' </summary>
    Private Sub s_cargarFecha(ByVal p_contrato As cnt_contrato)
        lbl_fechaInicial.Text = p_contrato.a_dat_fechaInicio_ff
        lbl_fechaFin.Text = p_contrato.a_dat_fechaFin_ff

        If p_contrato.a_dat_fechaInicio_ff > Now Then
            fec_inicioVisitas.FechaSeleccionada = p_contrato.a_dat_fechaInicio_ff
        Else
            fec_inicioVisitas.FechaSeleccionada = Now
        End If
    End Sub

    ''' <summary>
    ''' Same rule as s_cargarFecha, applied to fec_inicioVisitasInicial, the picker that s_guardar
    ''' actually reads.
    ''' </summary>
    Private Sub s_cargarFechaInicial(ByVal p_contrato As cnt_contrato)
        lbl_fechaInicial.Text = p_contrato.a_dat_fechaInicio_ff
        lbl_fechaFin.Text = p_contrato.a_dat_fechaFin_ff

        If p_contrato.a_dat_fechaInicio_ff > Now Then
            fec_inicioVisitasInicial.FechaSeleccionada = p_contrato.a_dat_fechaInicio_ff
        Else
            fec_inicioVisitasInicial.FechaSeleccionada = Now
        End If
    End Sub


    ''' <summary>
    ''' Shows a stored record. Both pickers get the saved date.
    ''' </summary>
    Private Sub s_cargarDetalle(ByVal p_obj_detalle As cnt_contratoDetalleVisita)
        Me.fec_inicioVisitas.FechaSeleccionada = p_obj_detalle.a_dat_fecha_ff
        Me.fec_inicioVisitasInicial.FechaSeleccionada = p_obj_detalle.a_dat_fecha_ff
        Me.chlT.Checked = p_obj_detalle.a_bol_porTrabajo
        ' A frequency above zero marks period mode, matching s_guardar, which writes frequency 0
        ' when the period option is off.
        Me.chlP.Checked = p_obj_detalle.a_int_frecuencia > 0
        Me.tbl_periodo.Visible = Me.chlP.Checked
        If Me.chlP.Checked Then
            drp_diaHabil.SelectedValue = p_obj_detalle.a_int_diaHabil
            Me.drp_frecuencia.SelectedValue = p_obj_detalle.a_int_frecuencia
            txt_cada.Text = p_obj_detalle.a_dbl_cadaN
            ' Only frequency 2 uses the strategy list. Strategy 0 shows the day-of-month list, and
            ' any other strategy shows the weekday list. In each case the visible list's validator
            ' is enabled and the hidden one's is disabled.
            If p_obj_detalle.a_int_frecuencia = 2 Then
                Me.drp_estrategia.SelectedValue = p_obj_detalle.a_int_estrategia
                If p_obj_detalle.a_int_estrategia = 0 Then
                    Me.drp_dias_1.SelectedValue = p_obj_detalle.a_int_dia
                    Me.drp_dias_1.Style("display") = ""
                    Me.rfv_dias_1.Enabled = True
                    Me.drp_dias_2.Style("display") = "none"
                    Me.rfv_dias_2.Enabled = False
                Else
                    Me.drp_dias_2.SelectedValue = p_obj_detalle.a_int_dia
                    Me.drp_dias_2.Style("display") = ""
                    Me.rfv_dias_2.Enabled = True
                    Me.drp_dias_1.Style("display") = "none"
                    Me.rfv_dias_1.Enabled = False
                End If
            Else
                ' With another frequency, the weekday list is shown only when chlT is also
                ' checked. Otherwise both day lists and their validators are turned off.
                If Me.chlT.Checked Then
                    Me.drp_dias_1.Style("display") = "none"
                    Me.rfv_dias_1.Enabled = False
                    Me.drp_dias_2.Style("display") = ""
                    Me.drp_dias_2.SelectedValue = p_obj_detalle.a_int_dia
                    Me.rfv_dias_2.Enabled = True
                Else
                    Me.drp_dias_1.Style("display") = "none"
                    Me.rfv_dias_1.Enabled = False
                    Me.drp_dias_2.Style("display") = "none"
                    Me.rfv_dias_2.Enabled = False
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' s_guardar assigns lbl_mensaje on every path, so an empty message is the only case where the
    ''' acceptance event is raised with the record id.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Me.s_guardar()
        If Me.lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs(CType("estrategia", String), Me.a_int_idRegistro))
        End If
    End Sub

    ''' <summary>
    ''' Builds the detail from the form and inserts or updates it. Any returned text or a "select
    ''' something" message stays in lbl_mensaje.
    ''' </summary>
    Private Sub s_guardar()
        ' Loads the record by a_int_idRegistro. When that id is 0, a_int_id stays 0 and the insert
        ' branch runs below.
        Dim iObjDetalle As New cnt_contratoDetalleVisita(Me.a_int_idRegistro, f_int_usuarioActual)
        Dim bolPorPeriodo As Boolean = chlP.Checked
        Dim bolPorTrabajo As Boolean = chlT.Checked
        Dim bolAutomatico As Boolean = chlA.Checked
        iObjDetalle.a_int_id_contrato = Me.a_int_idContrato

        If chlP.Checked Then
            If bolPorPeriodo Then
                ' A picker equal to Nothing is saved as the fixed year-1900 date, not left empty.
                If fec_inicioVisitasInicial.FechaSeleccionada = Nothing Then
                    iObjDetalle.a_dat_fecha_ff = New Date(1900, 1, 1)
                Else
                    iObjDetalle.a_dat_fecha_ff = fec_inicioVisitasInicial.FechaSeleccionada
                End If
                ' CType throws on empty or non-numeric text in txt_cada.
                iObjDetalle.a_dbl_cadaN = CType(txt_cada.Text, Double)
                iObjDetalle.a_int_frecuencia = CType(drp_frecuencia.SelectedValue, enu_frecuencia)
                If drp_estrategia.SelectedValue <> "" Then iObjDetalle.a_int_estrategia = CType(drp_estrategia.SelectedValue, enu_estrategia)
                If drp_dias_1.SelectedValue <> "" Then iObjDetalle.a_int_dia = CType(drp_dias_1.SelectedValue, enu_dia)
                ' If both day lists hold a value and the strategy is not a calendar day, the
                ' weekday list wins because it is assigned last.
                If drp_estrategia.SelectedValue <> "0" AndAlso drp_dias_2.SelectedValue <> "" Then iObjDetalle.a_int_dia = drp_dias_2.SelectedValue
                ' The business-day rule is saved as selected, including the prompt value 0.
                iObjDetalle.a_int_diaHabil = drp_diaHabil.SelectedValue
            Else
                If fec_inicioVisitasInicial.FechaSeleccionada = Nothing Then
                    iObjDetalle.a_dat_fecha_ff = New Date(1900, 1, 1)
                Else
                    iObjDetalle.a_dat_fecha_ff = fec_inicioVisitasInicial.FechaSeleccionada
                End If
                iObjDetalle.a_dbl_cadaN = 0
                iObjDetalle.a_int_frecuencia = 0
                iObjDetalle.a_int_estrategia = 0
                iObjDetalle.a_int_dia = 0
            End If

            ' Set outside the period branch, so it is saved in both modes.
            iObjDetalle.a_bol_porTrabajo = bolPorTrabajo

            ' At least one option must be checked here. Otherwise nothing is saved and the message
            ' blocks the acceptance event.
            If bolPorPeriodo Or bolPorTrabajo Then
                iObjDetalle.a_int_aproximarA = CType(txt_tolerancia.Text, Integer)
                If iObjDetalle.a_int_id = 0 Then
                    ' After an insert, the new id is copied back so the afiliacion below and later
                    ' saves use the stored record.
                    Me.lbl_mensaje.Text = iObjDetalle.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_contrato"), Nothing)
                    Me.a_int_idRegistro = iObjDetalle.a_int_id
                Else
                    Me.lbl_mensaje.Text = iObjDetalle.f_strActualizar(Nothing)
                End If
                Dim iobjAfiliacion As New afiliacion(Me.a_int_idRegistro)
                ' IIf evaluates both arguments, so bus_tempario.ValorSeleccionado is read even
                ' when the result is 0.
                iobjAfiliacion.a_int_idTempario = IIf(bolPorPeriodo, bus_tempario.ValorSeleccionado, 0)
            Else
                Me.lbl_mensaje.Text = Resources.res_etiquetas_cnt.seleccioneAlgo
            End If
        Else
            ' Here chlP is unchecked, so bolPorPeriodo is False and the zeroing branch below runs.
            If bolPorPeriodo Then
                If fec_inicioVisitasInicial.FechaSeleccionada = Nothing Then
                    iObjDetalle.a_dat_fecha_ff = New Date(1900, 1, 1)
                Else
                    iObjDetalle.a_dat_fecha_ff = fec_inicioVisitasInicial.FechaSeleccionada
                End If
                iObjDetalle.a_dbl_cadaN = CType(txt_cada.Text, Double)
                iObjDetalle.a_int_frecuencia = CType(drp_frecuencia.SelectedValue, enu_frecuencia)
                If drp_estrategia.SelectedValue <> "" Then iObjDetalle.a_int_estrategia = CType(drp_estrategia.SelectedValue, enu_estrategia)
                If drp_dias_1.SelectedValue <> "" Then iObjDetalle.a_int_dia = CType(drp_dias_1.SelectedValue, enu_dia)
                If drp_estrategia.SelectedValue <> "0" AndAlso drp_dias_2.SelectedValue <> "" Then iObjDetalle.a_int_dia = drp_dias_2.SelectedValue
                iObjDetalle.a_int_diaHabil = drp_diaHabil.SelectedValue
            Else
                If fec_inicioVisitasInicial.FechaSeleccionada = Nothing Then
                    iObjDetalle.a_dat_fecha_ff = New Date(1900, 1, 1)
                Else
                    iObjDetalle.a_dat_fecha_ff = fec_inicioVisitasInicial.FechaSeleccionada
                End If
                iObjDetalle.a_dbl_cadaN = 0
                iObjDetalle.a_int_frecuencia = 0
                iObjDetalle.a_int_estrategia = 0
                iObjDetalle.a_int_dia = 0
            End If

            iObjDetalle.a_bol_porTrabajo = bolPorTrabajo

            ' Unlike the branch above, chlA alone is also enough to save.
            If bolPorPeriodo Or bolPorTrabajo Or bolAutomatico Then
                iObjDetalle.a_int_aproximarA = CType(txt_tolerancia.Text, Integer)

                ' Automatic mode replaces whatever strategy was read from the form.
                If bolAutomatico Then iObjDetalle.a_int_estrategia = enu_estrategia.Automatico

                If iObjDetalle.a_int_id = 0 Then
                    Me.lbl_mensaje.Text = iObjDetalle.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_contrato"), Nothing)
                    Me.a_int_idRegistro = iObjDetalle.a_int_id
                Else
                    Me.lbl_mensaje.Text = iObjDetalle.f_strActualizar(Nothing)
                End If
                Dim iobjAfiliacion As New afiliacion(Me.a_int_idRegistro)
                iobjAfiliacion.a_int_idTempario = IIf(bolPorPeriodo, bus_tempario.ValorSeleccionado, 0)
            Else
                Me.lbl_mensaje.Text = Resources.res_etiquetas_cnt.seleccioneAlgo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking chlP clears chlT and chlA, and unchecking it checks both. Setting Checked from code
    ''' raises no further CheckedChanged events.
    ''' </summary>
    Protected Sub chlP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chlP.CheckedChanged
        chlT.Checked = Not chlP.Checked
        chlA.Checked = Not chlP.Checked
        s_mostrarPaneles()
    End Sub

    ''' <summary>
    ''' Same exclusion rule as chlP_CheckedChanged, driven by chlT.
    ''' </summary>
    Protected Sub chlT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chlT.CheckedChanged
        chlP.Checked = Not chlT.Checked
        chlA.Checked = Not chlT.Checked
        s_mostrarPaneles2()
    End Sub

    ''' <summary>
    ''' Hides the template panel and makes the start picker optional. The period table and the
    ''' tolerance field follow the current check boxes.
    ''' </summary>
    Private Sub s_mostrarPaneles2()
        fec_inicioVisitasInicial.a_bln_obligatorio = False
        pnlTemparioDias.Visible = False
        tbl_periodo.Visible = chlP.Checked

        ' Tolerance is visible only when chlT and chlP are both checked.
        lbl_tolerancia.Visible = chlT.Checked And chlP.Checked
        txt_tolerancia.Visible = chlT.Checked And chlP.Checked
    End Sub

    ''' <summary>
    ''' Same effect as s_mostrarPaneles2, and used at initialisation and by chlP.
    ''' </summary>
    Private Sub s_mostrarPaneles()

        fec_inicioVisitasInicial.a_bln_obligatorio = False
        pnlTemparioDias.Visible = False
        tbl_periodo.Visible = chlP.Checked

        lbl_tolerancia.Visible = chlT.Checked And chlP.Checked
        txt_tolerancia.Visible = chlT.Checked And chlP.Checked

    End Sub

    ''' <summary>
    ''' Same effect as s_mostrarPaneles2, and used by chlA.
    ''' </summary>
    Private Sub s_mostrarPaneles3()

        fec_inicioVisitasInicial.a_bln_obligatorio = False
        pnlTemparioDias.Visible = False
        tbl_periodo.Visible = chlP.Checked

        lbl_tolerancia.Visible = chlT.Checked And chlP.Checked
        txt_tolerancia.Visible = chlT.Checked And chlP.Checked

    End Sub

    ''' <summary>
    ''' Postbacks re-derive the list visibility and validators from the posted values before the
    ''' event handlers run.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack Then
            s_establecerPropiedadesAntesPostBack()
        Else
            ' For multi-company tables, saving is enabled according to f_bln_empresaActualEsHoja.
            If f_bol_tablaMultiempresa("cnt_contratoDetalleVisita") Then
                bti_aceptar.Enabled = f_bln_empresaActualEsHoja()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the styles and validators from the posted selections in period mode, so a
    ''' disabled RequiredFieldValidator is not evaluated for a list the user cannot see.
    ''' </summary>
    Public Sub s_establecerPropiedadesAntesPostBack()
        If chlP.Checked Then
            ' Frequency "1" hides the strategy list and turns off both its validator and the
            ' day-of-month validator. The weekday list is left as it was.
            If drp_frecuencia.SelectedValue = "1" Then
                drp_estrategia.Style("visibility") = "hidden"
                rfv_estrategia.Enabled = False
                drp_dias_1.Style("display") = "none"
                rfv_dias_1.Enabled = False
                rfv_dias_1.Style("display") = "none"
            Else
                drp_estrategia.Style("visibility") = ""
                rfv_estrategia.Enabled = True
                drp_dias_1.Style("display") = ""
                rfv_dias_1.Enabled = True
                rfv_dias_1.Style("display") = ""
                ' Strategy "0" keeps the day-of-month list. Any other value, including the empty
                ' prompt, switches to the weekday list.
                If drp_estrategia.SelectedValue = "0" Then
                    drp_dias_1.Style("display") = ""
                    rfv_dias_1.Enabled = True
                    drp_dias_2.Style("display") = "none"
                    rfv_dias_2.Enabled = False
                    rfv_dias_2.Style("display") = "none"
                Else
                    drp_dias_1.Style("display") = "none"
                    rfv_dias_1.Enabled = False
                    drp_dias_2.Style("display") = ""
                    rfv_dias_2.Enabled = True
                    rfv_dias_2.Style("display") = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same exclusion rule as chlP_CheckedChanged, driven by chlA.
    ''' </summary>
    Protected Sub chlA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chlA.CheckedChanged
        chlP.Checked = Not chlA.Checked
        chlT.Checked = Not chlA.Checked
        s_mostrarPaneles3()
    End Sub
End Class
End Namespace
