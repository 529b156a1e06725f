' Lets the user create a fixed visit for one piece of equipment under a contract, choosing the
' equipment and a tempario from search controls. s_establecerParametro must run first: it stores
' the contract id, limits the equipment search to that contract's active equipment and hides the
' adjustment controls. Picking equipment then decides on the client whether the visit is set by
' hour meter or by date, and narrows the tempario list. Saving derives whichever of the date or
' the hour meter was not entered from the contract equipment's average and the last reading,
' inserts the visit and raises OnAceptar.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cnt_pop_crearVisita
    Inherits Componente


    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The parameter must be the contract id as an integer text; CInt throws on anything else,
        ' and the id is later concatenated into filters.
        a_int_idRegistro = CInt(p_str)
        Me.Label4.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "mostrarTemparios")
        ' Only equipment with an active cnt_contratoEquipo row for this contract can be picked,
        ' which is why s_guardar expects to find that row.
        bus_equipo.a_str_filtroTemporal = "id in (select id_equipo from cnt_contratoEquipo where active=1 and id_contrato=" & a_int_idRegistro & ")"
        bus_equipo.s_enlazar()
        bus_tempario.s_enlazar()

        'carga de textos en listas y checks
        lbl_ajustarManuales.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarManuales")
        rbl_ajustarManuales.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarPorHorometro")
        rbl_ajustarManuales.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarPorFecha")
        ' All adjustment controls start hidden; s_evaluarAjusteManual reveals them once an
        ' equipment with a known catalog is chosen.
        lbl_ajustarManuales.Attributes("style") = "display:none"
        rbl_ajustarManuales.Attributes("style") = "display:none"
        tblhorometro.Attributes("style") = "display:none"
        tblFecha.Attributes("style") = "display:none"

        rfv_ajustarManuales.Enabled = False
        ' The save button is enabled only when the current role may create cnt_visitafija in the
        ' schedule.
        bti_guardar.Enabled = Contrato.f_bol_permisoCronograma(CInt(web.f_str_rolActual()), "cnt_visitafija", "crear")
    End Sub

    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        Me.s_evaluarAjusteManual(bus_equipo.ValorSeleccionado)
    End Sub

    Private Sub s_filtrarTemparios(p_int_idEquipo As Integer)
        If Me.chb_mostrarTodo.Checked = False Then
            Dim l_equ_equipo = New equ_equipo(p_int_idEquipo, -1)
            ' Limits the list to temparios linked to the equipment's catalog; nothing changes
            ' while "show all" is checked.
            bus_tempario.a_str_filtroTemporal = "id in (select [id_catalogo.tempario] from [cat_catalogo.equipo_catalogo.tempario] where active=1 and [id_catalogo.equipo]=" & l_equ_equipo.a_int_id_catalogo_equipo & ")"
            bus_tempario.a_bln_obligatorio = True
            bus_tempario.s_enlazar()
        End If
    End Sub

    Private Sub s_evaluarAjusteManual(p_int_idEquipo As Integer)
        ' The equipment and catalog objects are built before the -1 check, so they are also
        ' constructed for an empty selection.
        Dim l_equ_equipo = New equ_equipo(p_int_idEquipo, -1)
        Dim l_cat_catalogo_equipo = New cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, -1)
        If p_int_idEquipo <> -1 Then
            ' Hour-meter equipment lets the user choose between hour meter and date; both inputs
            ' stay hidden until a radio option is picked.
            If l_cat_catalogo_equipo.a_bol_manejaHorometro = True Then
                tblhorometro.Attributes("style") = "display:none"
                tblFecha.Attributes("style") = "display:none"
                rbl_ajustarManuales.Items(0).Selected = False
                rbl_ajustarManuales.Items(1).Selected = False
                lbl_ajustarManuales.Attributes("style") = "display:"
                rbl_ajustarManuales.Attributes("style") = "display:"
                ' Each option's checked state is passed to validar_proyeccion together with the
                ' table it belongs to, so the matching input is shown on the client.
                rbl_ajustarManuales.Attributes("onclick") += "javascript:validar_proyeccion(document.getElementById('" & rbl_ajustarManuales.ClientID & "_0').checked,document.getElementById('" & tblhorometro.ClientID & "'));"
                rbl_ajustarManuales.Attributes("onclick") += "validar_proyeccion(document.getElementById('" & rbl_ajustarManuales.ClientID & "_1').checked,document.getElementById('" & tblFecha.ClientID & "'));"
                ' The date validator is enabled on save only when the date option is checked.
                bti_guardar.Attributes("onclick") += "ValidatorEnable(document.getElementById('" & fec_fecha.ClientID & "_rfv_fecha'),document.getElementById('" & rbl_ajustarManuales.ClientID & "_1').checked);"
            Else
                lbl_ajustarManuales.Attributes("style") = "display:none"
                rbl_ajustarManuales.Attributes("style") = "display:none"
                tblhorometro.Attributes("style") = "display:none"
                ' Equipment without an hour meter can only be scheduled by date, so the date table
                ' is shown and its validator is always enabled on save.
                tblFecha.Attributes("style") = "display:"
                rfv_ajustarManuales.Enabled = False
                bti_guardar.Attributes("onclick") += "ValidatorEnable(document.getElementById('" & fec_fecha.ClientID & "_rfv_fecha'),true);"
            End If
            s_filtrarTemparios(bus_equipo.ValorSeleccionado)
        End If
    End Sub

    Protected Sub bti_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardar.Click
        Me.s_guardar()
    End Sub

    Private Sub s_guardar()

        Dim l_str_mensaje As String = ""
        Dim l_bln_contratoEquipo As Boolean = False
        ' Both searches must hold a positive id; otherwise l_bln_contratoEquipo stays False and
        ' the required-fields message is shown at the end.
        If bus_equipo.ValorSeleccionado > 0 AndAlso bus_tempario.ValorSeleccionado > 0 Then
            Dim l_dtt_contratoEquipo = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_contrato=" & a_int_idRegistro & " and id_equipo=" & bus_equipo.ValorSeleccionado, "", "id,promedio", web.f_str_empresaActual("cnt_contratoEquipo"))

            If l_dtt_contratoEquipo.Rows.Count > 0 Then
                l_bln_contratoEquipo = True
                Dim l_cnt_contratoEquipo = New cnt_contratoEquipo(CInt(l_dtt_contratoEquipo.Rows(0).Item("id")), web.f_int_usuarioActual)
                Dim l_equ_equipo = New equ_equipo(bus_equipo.ValorSeleccionado, -1)
                'Se crea la visita fija con los parametros
                Dim l_cnt_visitaFija = New cnt_visitaFija(web.f_int_usuarioActual)
                Dim l_cat_catalogo_equipo = New cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, -1)
                l_cnt_visitaFija.a_int_id_catalogo_tempario = bus_tempario.ValorSeleccionado
                l_cnt_visitaFija.a_int_id_contratoEquipo = l_cnt_contratoEquipo.a_int_id
                ' The hour-meter path is taken only when the catalog handles an hour meter and the
                ' first option ("0") is chosen; no selection gives an empty SelectedValue and
                ' falls to the date path.
                If l_cat_catalogo_equipo.a_bol_manejaHorometro = True And rbl_ajustarManuales.SelectedValue = "0" Then
                    If String.IsNullOrWhiteSpace(txt_horometro.Text) Then
                        Me.lbl_mensaje.Text = Resources.res_mensajes.camposObligatorios
                        Return
                    End If
                    l_cnt_visitaFija.a_dbl_horometro = CDbl(txt_horometro.Text)
                    If l_cnt_contratoEquipo.a_dbl_promedio > 0 Then
                        ' The date is the last reading date plus (target − current hour meter) ÷
                        ' daily average days, e.g. target 1200, current 1000, average 10 gives 20
                        ' days later.
                        l_cnt_visitaFija.a_dat_fecha_ff = Equipo.f_dat_fechaUltimaLectura(l_equ_equipo.a_int_id, web.f_str_empresaActual("equ_trazabilidad")).AddDays((l_cnt_visitaFija.a_dbl_horometro - l_equ_equipo.a_dbl_horometroActual) / l_cnt_contratoEquipo.a_dbl_promedio)
                    Else
                        ' A zero or negative average cannot project a date, so the save stops with
                        ' this message.
                        Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "ValidarpromedioHoras")
                        Return
                    End If
                    l_cnt_visitaFija.a_bol_esPorTrabajo = True

                Else
                    l_cnt_visitaFija.a_dat_fecha_ff = fec_fecha.FechaSeleccionada
                    ' The hour meter is projected as current + average × whole days since the last
                    ' reading, e.g. 1000 + 8 × 15 = 1120; TimeSpan.Days drops partial days.
                    l_cnt_visitaFija.a_dbl_horometro = l_equ_equipo.a_dbl_horometroActual + l_cnt_contratoEquipo.a_dbl_promedio * (l_cnt_visitaFija.a_dat_fecha_ff - Equipo.f_dat_fechaUltimaLectura(l_equ_equipo.a_int_id, web.f_str_empresaActual("equ_trazabilidad"))).Days
                    l_cnt_visitaFija.a_bol_esPorTrabajo = False
                End If

                ' An empty message means the insert succeeded; any other text is shown as a save
                ' error below.
                l_str_mensaje = l_cnt_visitaFija.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cnt_visitaFija"), Nothing)
                If l_str_mensaje = "" Then
                    MyBase.OnAceptar(New WebControls.CommandEventArgs("cnt_visitaFija", True))
                    Me.lbl_mensaje.Text = ""
                End If
            End If
        End If
        If l_str_mensaje <> "" Then
            Me.lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & l_str_mensaje
        ElseIf l_bln_contratoEquipo = False Then
            Me.lbl_mensaje.Text = Resources.res_mensajes.camposObligatorios & ": " & Resources.res_metadata.cat_catalogo_tempario_catalogo_tempario
        End If
    End Sub


    Protected Sub chb_mostrarTodo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_mostrarTodo.CheckedChanged
        ' Changing the tempario filter also clears the adjustment choice.
        rbl_ajustarManuales.Items(0).Selected = False
        rbl_ajustarManuales.Items(1).Selected = False
        If Me.chb_mostrarTodo.Checked Then
            ' An empty filter shows every tempario; unchecking goes back to the catalog filter
            ' only when equipment is already chosen.
            bus_tempario.a_str_filtroTemporal = ""
            bus_tempario.a_bln_obligatorio = True
            bus_tempario.s_enlazar()
        Else
            If bus_equipo.ValorSeleccionado > 0 Then
                s_filtrarTemparios(bus_equipo.ValorSeleccionado)
            End If
        End If
    End Sub

    Protected Sub rbl_ajustarManuales_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_ajustarManuales.SelectedIndexChanged
        s_filtrarTemparios(bus_equipo.ValorSeleccionado)
    End Sub


End Class
End Namespace
