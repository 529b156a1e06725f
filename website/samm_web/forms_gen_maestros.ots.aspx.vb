' Loads and saves the work-order ("ots") settings of the current company on this form.
' s_enlazarOTS reads the setting rows and copies each value into its control by matching the row's
' config text against enu_config member names, and puts the row description in a tooltip.
' btn_guardarOTS_Click reads the rows again and writes each control back by row id, or inserts
' every key through s_insertarConfig when the company has no rows yet. The two Select Case lists
' must name the same control for each key, or a saved value will not come back on load.
' s_llenarCBLTipoProgramacionMotivoCancelacion builds the items of the checkbox list behind the
' motivosCancelacionOTobligatorio setting.
Imports capadatos.samm_datos
Imports samm_logica


Namespace samm_web
Partial Class forms_gen_maestros

    Inherits FormularioASPX

    ''' <summary>
    ''' Shows the stored ots settings by matching each row's config text against enu_config member
    ''' names and filling the matching control.
    ''' </summary>
    Private Sub s_enlazarOTS()
        ' Runs before the loop, so any key with no stored row keeps whatever this call left in its
        ' control.
        s_inicializarControlesOTS()

        ' The filter names both the module and the current company, and only the config, valor and
        ' descripcion columns are asked for, which are all the loop reads.
        Dim dt As DataTable = gen_config.f_dttgen_configes("modulo = 'ots' and eid=" & f_str_empresaActual & "", "eid", "config, valor, descripcion", f_str_empresaActual)
        Dim valor, descripcion As String

        ' Each row is handled on its own. A row whose config matches no Case is ignored, and if
        ' two rows carry the same key, the later one overwrites the earlier.
        For Each dr As DataRow In dt.Rows
            ' The stored value is taken as text whatever the control; radio lists and dropdowns
            ' then need it to equal one of their item values.
            valor = dr("valor")
            descripcion = dr("descripcion")

            Select Case dr("config").ToString
                Case enu_config.recargoNocturno.ToString
                    txt_recargoNocturno.Text = valor
                    lbl_recargoNocturno.ToolTip = descripcion
                Case enu_config.recargoFestivo.ToString
                    txt_recargoFestivo.Text = valor
                    lbl_recargoFestivo.ToolTip = descripcion
                Case enu_config.recargoSabado.ToString
                    txt_recargoSabado.Text = valor
                    lbl_recargoSabado.ToolTip = descripcion
                Case enu_config.horaInicioNocturno.ToString
                    txt_horaInicioNocturno.Text = valor
                    lbl_horaInicioNocturno.ToolTip = descripcion
                Case enu_config.horaFinNocturno.ToString
                    txt_horaFinNocturno.Text = valor
                    lbl_horaFinNocturno.ToolTip = descripcion
                Case enu_config.reportesNumerados.ToString
                    rbl_reportesNumerados.SelectedValue = valor
                    lbl_reportesNumerados.ToolTip = descripcion
                Case enu_config.cierreEvaluacion.ToString
                    rbl_cierreEvaluacion.SelectedValue = valor
                    lbl_cierreEvaluacion.ToolTip = descripcion
                Case enu_config.horaInicioProgramacion.ToString
                    txt_horaInicioProgramacion.Text = valor
                    lbl_horaInicioProgramacion.ToolTip = descripcion
                Case enu_config.horaFinProgramacion.ToString
                    txt_horaFinProgramacion.Text = valor
                    lbl_horaFinProgramacion.ToolTip = descripcion
                Case enu_config.cobroActividadHora.ToString
                    rbl_cobroActividadHora.SelectedValue = valor
                    lbl_cobroActividadHora.ToolTip = descripcion
                Case enu_config.preliquidacionConsolidadoCliente.ToString
                    ' Lookup controls take the stored value through ValorSeleccionado, and the
                    ' tooltip goes on the matching subtipo label.
                    bus_preliquidacionCliente.ValorSeleccionado = valor
                    lbl_subtipoPreliquidacionCliente.ToolTip = descripcion
                Case enu_config.preliquidacionConsolidadoDistribuidor.ToString
                    bus_preliquidacionDistribuidor.ValorSeleccionado = valor
                    lbl_subtipoPreliquidacionDistribuidor.ToolTip = descripcion
                Case enu_config.preliquidacionConsolidadoFabricante.ToString
                    bus_preliquidacionFabricante.ValorSeleccionado = valor
                    lbl_subtipoPreliquidacionFabricante.ToolTip = descripcion
                Case enu_config.salariominimo.ToString
                    txt_salariominimo.Text = valor
                    lbl_salariominimo.ToolTip = descripcion
                Case enu_config.aprobarAlCrearOT.ToString
                    rbl_aprobarAlCrearOT.SelectedValue = valor
                    lbl_aprobarAlCrearOT.ToolTip = descripcion
                Case enu_config.tiposCobroPreliquidaciones.ToString
                    ' Multi-choice settings keep all their choices in one stored string, which
                    ' s_enlazarCBL turns into checked items of the list.
                    s_enlazarCBL(cbl_consolidaPreliquidacion, valor)
                    lbl_consolidaPreliquidacion.ToolTip = descripcion
                Case enu_config.horaEvento.ToString
                    ' The stored text is assigned straight to the date picker's FechaSeleccionada;
                    ' the save path writes it back as an HH:mm string.
                    fec_horaEvento.FechaSeleccionada = valor
                    lbl_horaEvento.ToolTip = descripcion
                Case enu_config.duracionProgramacion.ToString
                    txt_duracionProgramacion.Text = valor
                    lbl_duracionProgramacion.ToolTip = descripcion
                ' This key has a row but no control on this form, so nothing is shown; the save
                ' handler also never updates it.
                Case enu_config.cantidadLineas_CargueOt_Actionview.ToString
                ' From here on several keys set only the control and no tooltip.
                Case enu_config.cerrarOT.ToString
                    s_enlazarCBL(cbl_cerrarOT, valor)
                Case enu_config.usarTaxonomia.ToString
                    rbl_usarTaxonomia.SelectedValue = valor
                    lbl_taxonomia.ToolTip = descripcion
                Case enu_config.usarControlTiempo.ToString
                    rbl_usarControlTiempo.SelectedValue = valor
                Case enu_config.textoEnriquecido.ToString
                    rbl_textoEnriquecido.SelectedValue = valor
                Case enu_config.costeoGastos.ToString
                    lbl_costeoGastos.ToolTip = descripcion
                    drp_costeogastos.SelectedValue = valor
                Case enu_config.seccionesReporte.ToString
                    s_enlazarCBL(cbl_seccionesreporte, valor)
                Case enu_config.nombreVariables.ToString
                    s_enlazarCBL(cbl_campoVariables, valor)
                Case enu_config.registrosEnCheckList.ToString
                    txt_registrosEnCheckList.Text = valor
                    ' The tooltip goes on the text box itself rather than on a label.
                    txt_registrosEnCheckList.ToolTip = descripcion
                Case enu_config.equiposPorTercerocomprador.ToString
                    rbl_EquiposPorTercerocomprador.SelectedValue = valor
                Case enu_config.documentosPreferencia.ToString
                    s_enlazarCBL(cbl_preferenciaDocumento, valor)
                Case enu_config.enlazarSugeridosOTOrigen.ToString
                    rbl_enlazarSugeridosOTOrigen.SelectedValue = valor
                Case enu_config.motivosCancelacionOTobligatorio.ToString
                    ' The items that can be checked here are the ones built by
                    ' s_llenarCBLTipoProgramacionMotivoCancelacion.
                    s_enlazarCBL(cbl_motivoCancelacionObligatorio, valor)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Writes the form back to the ots settings: updates each existing row by id, or inserts the
    ''' full set of keys when none exist.
    ''' </summary>
    Protected Sub btn_guardarOTS_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardarOTS.Click

        ' One gen_config object serves every row. Only a_int_id and a_str_valor change on each
        ' pass, and the current user id is fixed at construction.
        Dim oConfig As New gen_config(f_int_usuarioActual)
        ' Unlike the load query, this filter names only the module and passes the company as the
        ' last argument; only id and config are read.
        Dim dt As DataTable = gen_config.f_dttgen_configes("modulo = 'ots'", "eid", "id, config", f_str_empresaActual)
        Dim valor, descripcion As String, bError As Boolean = False
        ' Cleared first, so the label shows only messages raised by this save.
        lbl_mensajeOt.Text = String.Empty

        ' No rows means the company has no ots settings yet, so the Else branch creates them
        ' instead of updating.
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                ' The id is set before the value, so f_strActualizar acts on the row being
                ' handled.
                oConfig.a_int_id = dr("id")
                Select Case dr("config").ToString
                    Case enu_config.recargoNocturno.ToString
                        oConfig.a_str_valor = txt_recargoNocturno.Text
                    Case enu_config.recargoFestivo.ToString
                        oConfig.a_str_valor = txt_recargoFestivo.Text
                    Case enu_config.recargoSabado.ToString
                        oConfig.a_str_valor = txt_recargoSabado.Text
                    Case enu_config.horaInicioNocturno.ToString
                        ' The night window crosses midnight, so its start must be strictly later
                        ' than its end: start 22:00 with end 06:00 is saved, while start 05:00
                        ' with end 06:00, or equal times, shows inicioFinMenorNoc and skips the
                        ' row.
                        If CDate(txt_horaInicioNocturno.Text) > CDate(txt_horaFinNocturno.Text) Then
                            oConfig.a_str_valor = txt_horaInicioNocturno.Text
                        Else
                            lbl_mensajeOt.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "inicioFinMenorNoc")
                            bError = True
                        End If
                    Case enu_config.horaFinNocturno.ToString
                        ' Repeats the same test as the start row, so a bad pair leaves both night
                        ' hours unchanged.
                        If CDate(txt_horaInicioNocturno.Text) > CDate(txt_horaFinNocturno.Text) Then
                            oConfig.a_str_valor = txt_horaFinNocturno.Text
                        Else
                            lbl_mensajeOt.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "inicioFinMenorNoc")
                            bError = True
                        End If
                    Case enu_config.reportesNumerados.ToString
                        oConfig.a_str_valor = rbl_reportesNumerados.SelectedValue
                    Case enu_config.cierreEvaluacion.ToString
                        oConfig.a_str_valor = rbl_cierreEvaluacion.SelectedValue
                    Case enu_config.horaInicioProgramacion.ToString
                        ' The programming window lies within one day, so the end must be at or
                        ' after the start: 07:00 to 18:00 is saved, while 18:00 to 07:00 skips
                        ' both programming rows and shows inicioFinMenor.
                        If CDate(txt_horaFinProgramacion.Text) >= CDate(txt_horaInicioProgramacion.Text) Then
                            oConfig.a_str_valor = txt_horaInicioProgramacion.Text
                        Else
                            lbl_mensajeOt.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "inicioFinMenor")
                            bError = True
                        End If
                    Case enu_config.horaFinProgramacion.ToString
                        If CDate(txt_horaFinProgramacion.Text) >= CDate(txt_horaInicioProgramacion.Text) Then
                            oConfig.a_str_valor = txt_horaFinProgramacion.Text
                        Else
                            lbl_mensajeOt.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "inicioFinMenor")
                            bError = True
                        End If
                    Case enu_config.cobroActividadHora.ToString
                        oConfig.a_str_valor = rbl_cobroActividadHora.SelectedValue
                    Case enu_config.preliquidacionConsolidadoCliente.ToString
                        oConfig.a_str_valor = bus_preliquidacionCliente.ValorSeleccionado
                    Case enu_config.preliquidacionConsolidadoDistribuidor.ToString
                        oConfig.a_str_valor = bus_preliquidacionDistribuidor.ValorSeleccionado
                    Case enu_config.preliquidacionConsolidadoFabricante.ToString
                        oConfig.a_str_valor = bus_preliquidacionFabricante.ValorSeleccionado
                    Case enu_config.salariominimo.ToString
                        oConfig.a_str_valor = txt_salariominimo.Text
                    Case enu_config.aprobarAlCrearOT.ToString
                        oConfig.a_str_valor = rbl_aprobarAlCrearOT.SelectedValue
                    Case enu_config.tiposCobroPreliquidaciones.ToString
                        ' The checked items are turned into one string by f_str_CBL2String, the
                        ' form s_enlazarCBL reads back on load.
                        oConfig.a_str_valor = f_str_CBL2String(cbl_consolidaPreliquidacion)
                    Case enu_config.horaEvento.ToString
                        ' Only the time of day is stored; a picked value of 14:05 is saved as
                        ' "14:05".
                        oConfig.a_str_valor = Format(fec_horaEvento.FechaSeleccionada, "HH:mm")
                    Case enu_config.duracionProgramacion.ToString
                        oConfig.a_str_valor = txt_duracionProgramacion.Text
                    Case enu_config.cantidadLineas_CargueOt_Actionview.ToString
                        ' Setting bError here only keeps this row from being updated, so its
                        ' stored value stays as it was.
                        bError = True
                    Case enu_config.cerrarOT.ToString
                        oConfig.a_str_valor = f_str_CBL2String(cbl_cerrarOT)
                    Case enu_config.usarTaxonomia.ToString
                        oConfig.a_str_valor = rbl_usarTaxonomia.SelectedValue
                    Case enu_config.usarControlTiempo.ToString
                        oConfig.a_str_valor = rbl_usarControlTiempo.SelectedValue
                    Case enu_config.textoEnriquecido.ToString
                        oConfig.a_str_valor = rbl_textoEnriquecido.SelectedValue
                    Case enu_config.costeoGastos.ToString
                        oConfig.a_str_valor = drp_costeogastos.SelectedValue
                    Case enu_config.seccionesReporte.ToString
                        oConfig.a_str_valor = f_str_CBL2String(cbl_seccionesreporte)
                        ' With nothing checked, the value becomes "1" through implicit conversion
                        ' rather than an empty string.
                        If oConfig.a_str_valor = "" Then
                            oConfig.a_str_valor = 1
                        End If
                    Case enu_config.nombreVariables.ToString
                        oConfig.a_str_valor = f_str_CBL2String(cbl_campoVariables)
                    Case enu_config.registrosEnCheckList.ToString
                        oConfig.a_str_valor = txt_registrosEnCheckList.Text
                    Case enu_config.equiposPorTercerocomprador.ToString
                        oConfig.a_str_valor = rbl_EquiposPorTercerocomprador.SelectedValue
                    Case enu_config.documentosPreferencia.ToString
                        Dim strDocumentos As String = f_str_CBL2String(cbl_preferenciaDocumento)
                        Select Case strDocumentos
                            ' An empty selection is stored as "-1" instead of an empty string.
                            Case ""
                                oConfig.a_str_valor = -1
                            Case Else
                                oConfig.a_str_valor = strDocumentos
                        End Select
                    Case enu_config.enlazarSugeridosOTOrigen.ToString
                        oConfig.a_str_valor = rbl_enlazarSugeridosOTOrigen.SelectedValue
                    Case enu_config.motivosCancelacionOTobligatorio.ToString
                        Dim strMotivos As String = f_str_CBL2String(cbl_motivoCancelacionObligatorio)
                        Select Case strMotivos
                            ' Same rule as documentosPreferencia: no checked reason types are
                            ' saved as "-1".
                            Case ""
                                oConfig.a_str_valor = -1
                            Case Else
                                oConfig.a_str_valor = strMotivos
                        End Select
                    ' Rows whose config this form does not handle are left as stored.
                    Case Else
                        bError = True

                End Select

                ' Validation, or a key with no value on this form, only skips the update of the row
                ' being handled; the other rows are still saved, and the label keeps the last
                ' message set.
                If bError = False Then
                    oConfig.f_strActualizar()
                End If
                ' Reset on every pass, so one row's failure never blocks the next row's update.
                bError = False
            Next
        Else
            oConfig = New gen_config(f_int_usuarioActual)
            ' Each key is inserted under module "ots" with the control's current value.
            s_insertarConfig("ots", enu_config.recargoNocturno.ToString, txt_recargoNocturno.Text)
            s_insertarConfig("ots", enu_config.recargoFestivo.ToString, txt_recargoFestivo.Text)
            s_insertarConfig("ots", enu_config.recargoSabado.ToString, txt_recargoSabado.Text)
            s_insertarConfig("ots", enu_config.horaInicioNocturno.ToString, txt_horaInicioNocturno.Text)
            s_insertarConfig("ots", enu_config.horaFinNocturno.ToString, txt_horaFinNocturno.Text)
            s_insertarConfig("ots", enu_config.reportesNumerados.ToString, rbl_reportesNumerados.SelectedValue)
            s_insertarConfig("ots", enu_config.cierreEvaluacion.ToString, rbl_cierreEvaluacion.SelectedValue)
            ' Only the programming hours are checked in this branch. If the end is before the
            ' start, neither key is inserted and the message is shown, while every other key is
            ' still inserted.
            If CDate(txt_horaFinProgramacion.Text) >= CDate(txt_horaInicioProgramacion.Text) Then
                s_insertarConfig("ots", enu_config.horaInicioProgramacion.ToString, txt_horaInicioProgramacion.Text)
                s_insertarConfig("ots", enu_config.horaFinProgramacion.ToString, txt_horaFinProgramacion.Text)
            Else
                lbl_mensajeOt.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "inicioFinMenor")
            End If
            s_insertarConfig("ots", enu_config.cobroActividadHora.ToString, rbl_cobroActividadHora.SelectedValue)
            s_insertarConfig("ots", enu_config.preliquidacionConsolidadoCliente.ToString, bus_preliquidacionCliente.ValorSeleccionado)
            s_insertarConfig("ots", enu_config.preliquidacionConsolidadoDistribuidor.ToString, bus_preliquidacionDistribuidor.ValorSeleccionado)
            s_insertarConfig("ots", enu_config.preliquidacionConsolidadoFabricante.ToString, bus_preliquidacionFabricante.ValorSeleccionado)
            s_insertarConfig("ots", enu_config.salariominimo.ToString, txt_salariominimo.Text)
            s_insertarConfig("ots", enu_config.aprobarAlCrearOT.ToString, rbl_aprobarAlCrearOT.SelectedValue)
            s_insertarConfig("ots", enu_config.tiposCobroPreliquidaciones.ToString, f_str_CBL2String(cbl_consolidaPreliquidacion))
            s_insertarConfig("ots", enu_config.horaEvento.ToString, fec_horaEvento.FechaSeleccionada)
            s_insertarConfig("ots", enu_config.duracionProgramacion.ToString, txt_duracionProgramacion.Text)
            s_insertarConfig("ots", enu_config.cerrarOT.ToString, f_str_CBL2String(cbl_cerrarOT))
            s_insertarConfig("ots", enu_config.usarTaxonomia.ToString, rbl_usarTaxonomia.SelectedValue)
            s_insertarConfig("ots", enu_config.usarControlTiempo.ToString, rbl_usarControlTiempo.SelectedValue)
            s_insertarConfig("ots", enu_config.textoEnriquecido.ToString, rbl_textoEnriquecido.SelectedValue)
            s_insertarConfig("ots", enu_config.seccionesReporte.ToString, f_str_CBL2String(cbl_seccionesreporte))
            s_insertarConfig("ots", enu_config.nombreVariables.ToString, f_str_CBL2String(cbl_campoVariables))
            ' An empty selection here goes to s_insertarConfig as the plain output of
            ' f_str_CBL2String.
            s_insertarConfig("ots", enu_config.documentosPreferencia.ToString, f_str_CBL2String(cbl_preferenciaDocumento))
            s_insertarConfig("ots", enu_config.registrosEnCheckList.ToString, txt_registrosEnCheckList.Text)
            s_insertarConfig("ots", enu_config.costeoGastos.ToString, drp_costeogastos.SelectedValue)
            s_insertarConfig("ots", enu_config.equiposPorTercerocomprador.ToString, rbl_EquiposPorTercerocomprador.SelectedValue)
            s_insertarConfig("ots", enu_config.enlazarSugeridosOTOrigen.ToString, rbl_enlazarSugeridosOTOrigen.SelectedValue)
            ' No cantidadLineas_CargueOt_Actionview row is inserted by this branch.
            s_insertarConfig("ots", enu_config.motivosCancelacionOTobligatorio.ToString, f_str_CBL2String(cbl_motivoCancelacionObligatorio))
        End If

        ' Runs after both the update and insert paths, whatever messages were set above.
        s_enlazar("ort")
    End Sub

    ''' <summary>
    ''' Fills the mandatory-cancellation-reason list with the programming types that appear both in
    ''' enu_tipoProgramacion and in the company's table.
    ''' </summary>
    Private Sub s_llenarCBLTipoProgramacionMotivoCancelacion()
        ' Empty strings are passed for the first three arguments, and the result is filtered in
        ' memory with DataTable.Select.
        Dim dt As DataTable = ort_tipoProgramacion.f_dttort_tipoProgramaciones(String.Empty, String.Empty, String.Empty, f_str_empresaActual)

        ' Cleared first, so calling this again does not duplicate items.
        cbl_motivoCancelacionObligatorio.Items.Clear()

        ' Enum.GetValues gives the members in ascending order of value, so the list follows that
        ' order, not the table's.
        For Each tipoProgramacion As enu_tipoProgramacion In [Enum].GetValues(GetType(enu_tipoProgramacion))
            ' The enum value joins the filter as its number; a member with value 3 gives "id = 3".
            Dim aDr() As DataRow = dt.Select("id = " & tipoProgramacion)

            ' Types missing from the company's table are left out; if several rows share an id,
            ' only the first one is used.
            If aDr.Length > 0 Then

                ' The text shown comes from the tipoProgramacion column, and the item value is the
                ' numeric type id.
                cbl_motivoCancelacionObligatorio.Items.Add(New ListItem(aDr(0).Item("tipoProgramacion"), tipoProgramacion))
            End If
        Next
    End Sub

End Class
End Namespace
