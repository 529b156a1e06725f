' Loads and saves the general and security configuration of the current company, and prepares the
' labels and lists of the OT settings section. Each load routine first sets up its controls, then
' reads config rows filtered by module and company and matches each key to one control. Each save
' handler reads the same rows back and updates each one by id, or inserts a fixed set of keys when
' the module has none yet. The page controls are the only state the routines share, so lists and
' search controls must be filled before stored values are assigned to them. The web service sync
' value is always read and written under the matriz company, whatever company is current.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos

Namespace samm_web
Partial Public Class forms_gen_maestros
    Inherits FormularioASPX

    ''' <summary>
    ''' Fills drp_nivelXDefecto with one item per zone level, text "(Nivel n) zona" and value n.
    ''' Consecutive rows with the same level are merged into one item, so rows of equal level must
    ''' arrive together, which the "nivel" argument of the query is relied on to give. Example: rows
    ''' (2,B),(2,C),(2,D),(2,E) give "(Nivel 2) B, C, D" and E is dropped. The item added last ends
    ''' up selected.
    ''' </summary>
    Private Sub s_inicializarNivelXDefectoGeneral()
        Dim int_contZonasRepetidas As Integer
        Dim int_nivelAnterior As Integer
        Dim dr_elemento As DataRow
        drp_nivelXDefecto.Items.Clear()
        Dim dtb_zonas As DataTable = samm_datos.gen_zona.f_dttgen_zonas("", "nivel", "nivel,zona", web.f_str_empresaActual())
        Dim item As ListItem
        For Each dr_elemento In dtb_zonas.Rows
            ' The first row always creates an item, because there is no item yet to append to.
            If drp_nivelXDefecto.Items.Count = 0 Then
                item = New ListItem("(Nivel " & dr_elemento("nivel") & ") " & dr_elemento("zona"), dr_elemento("nivel"))
                drp_nivelXDefecto.Items.Add(item)
                ' Selecting the new item is what makes SelectedItem below point at it, so later
                ' zone names are appended to the newest item.
                drp_nivelXDefecto.SelectedValue = dr_elemento("nivel")
            Else
                ' A repeated level only extends the text of the current item. The counter limits
                ' it to two extra names, giving three in all.
                If int_nivelAnterior = dr_elemento("nivel") Then
                    'Permitir a lo sumo agregar tres zonas al valor de la lista
                    If int_contZonasRepetidas < 2 Then
                        drp_nivelXDefecto.SelectedItem.Text &= ", " & dr_elemento("zona")
                        int_contZonasRepetidas += 1
                    End If
                    
                Else
                    ' A new level starts a new item, resets the repeat counter and becomes the
                    ' level compared against.
                    item = New ListItem("(Nivel " & dr_elemento("nivel") & ") " & dr_elemento("zona"), dr_elemento("nivel"))
                    drp_nivelXDefecto.Items.Add(item)
                    drp_nivelXDefecto.SelectedValue = dr_elemento("nivel")
                    int_contZonasRepetidas = 0
                    int_nivelAnterior = dr_elemento("nivel")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets the general tab controls to their defaults, then overwrites them with the values stored
    ''' for the current company. Keys that no control handles are ignored. With no rows the defaults
    ''' stay.
    ''' </summary>
    Private Sub s_enlazarGeneral()
        Dim int_parametroGeneral As String
        Dim str_valor As String
        Dim str_descripcion As String
        s_inicializarControlesGeneral()

        ' The filter string is built from the module name and the current company id, so only this
        ' company's general rows are loaded.
        Dim dtb_config = samm_datos.gen_config.f_dttgen_configes("modulo = '" & enu_modulo.general.ToString() & "' and eid=" & web.f_str_empresaActual() & "",
                                                                 "eid", "config, valor, descripcion", web.f_str_empresaActual())
        If dtb_config.Rows.Count > 0 Then
            For Each dataRowConfig In dtb_config.Rows
                str_valor = dataRowConfig("valor")
                str_descripcion = dataRowConfig("descripcion")
                int_parametroGeneral = dataRowConfig("config").ToString()
                Select Case int_parametroGeneral
                    Case enu_config.nivelXDefecto.ToString()
                        ' Assigning SelectedValue needs a matching item in the list, so the level
                        ' list must already be filled by s_inicializarNivelXDefectoGeneral.
                        drp_nivelXDefecto.SelectedValue = str_valor
                        lbl_nivelXDefecto.ToolTip = str_descripcion
                    Case enu_config.numeroDecimales.ToString()
                        drp_decimalesPrecio.SelectedValue = str_valor
                        lbl_decimalesPrecio.ToolTip = str_descripcion
                    Case enu_config.numeroDecimalesFloat.ToString()
                        drp_decimalesFloat.SelectedValue = str_valor
                        lbl_decimalesFloat.ToolTip = str_descripcion
                    Case enu_config.validacionNIT.ToString()
                        txt_validacionNit.Text = str_valor
                    Case enu_config.formatoHoraReloj.ToString()
                        ' On a list control, setting Text selects the item whose value equals the
                        ' string.
                        rbl_horaServidor.Text = str_valor
                    Case enu_config.arhivosEnBD.ToString()
                        rbl_arhivosEnBD.SelectedValue = str_valor
                        lbl_arhivosEnBD.ToolTip = str_descripcion
                    Case enu_config.ExpresionURL.ToString()
                        txt_expresionURL.Text = str_valor
                        lbl_expresionURL.ToolTip = str_descripcion

                    Case enu_config.CalidadRegistro.ToString()
                        txt_calidad.Text = str_valor
                        lbl_calidad.ToolTip = str_descripcion

                    Case enu_config.urlPbi.ToString()
                        txt_urlPbi.Text = str_valor
                        lbl_urlPbi.ToolTip = str_descripcion

                    Case enu_config.textoMapearMime.ToString()
                        rbl_mapeoMimeRegistro.SelectedValue = str_valor

                End Select
            Next

            End If
        ' Read under the matriz company rather than the current one, matching the scope
        ' s_guardarSincronizacion writes to.
        txt_sincronizacion.Text = f_str_parametroGeneral(enu_config.sincronizacion_WS.ToString(), enu_modulo.general.ToString(), enu_empresa.matriz.ToString())
        ' Shows a browser confirm dialog, and when the user declines, preventDefault stops the
        ' link from posting back.
        lnkMigrar.OnClientClick = "if (!confirm('Seguro?'))event.preventDefault();"

    End Sub

    ''' <summary>
    ''' Writes the general tab back. Existing rows are updated one by one by id. If the module has
    ''' no rows, a fixed set of keys is inserted instead. Either way the sync value is saved
    ''' afterwards.
    ''' </summary>
    Protected Sub btn_guardarGeneral_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardarGeneral.Click

        ' One gen_config object is reused for every row, with its id and value overwritten before
        ' each update.
        Dim cfg_general As New samm_datos.gen_config(web.f_int_usuarioActual())
        ' Only the module goes into the filter string here, and the company is passed as the last
        ' argument.
        Dim dtb_config = samm_datos.gen_config.f_dttgen_configes("modulo = '" & enu_modulo.general.ToString() & "'",
                                                                 "eid", "id, config,valor", web.f_str_empresaActual())
        If dtb_config.Rows.Count > 0 Then
            For Each dataRowConfig In dtb_config.Rows
                cfg_general.a_int_id = dataRowConfig("id")
                Select Case dataRowConfig("config").ToString()
                    Case enu_config.nivelXDefecto.ToString()
                        cfg_general.a_str_valor = drp_nivelXDefecto.SelectedValue
                    Case enu_config.numeroDecimales.ToString()
                        cfg_general.a_str_valor = drp_decimalesPrecio.SelectedValue
                    Case enu_config.numeroDecimalesFloat.ToString()
                        cfg_general.a_str_valor = drp_decimalesFloat.SelectedValue
                    Case enu_config.validacionNIT.ToString()
                        cfg_general.a_str_valor = txt_validacionNit.Text
                    Case enu_config.arhivosEnBD.ToString()
                        cfg_general.a_str_valor = rbl_arhivosEnBD.SelectedValue
                    Case enu_config.ExpresionURL.ToString()
                        cfg_general.a_str_valor = txt_expresionURL.Text
                    Case enu_config.formatoHoraReloj.ToString()
                        cfg_general.a_str_valor = rbl_horaServidor.SelectedValue
                    Case enu_config.horaDescargaInventario.ToString()
                        ' Stored as a 24-hour time, for example 14:05.
                        cfg_general.a_str_valor = Format(fec_horaEvento.FechaSeleccionada, "HH:mm")
                    Case enu_config.rutaArchivos.ToString()
                        ' Takes the site's physical root and cuts the last 7 characters before
                        ' appending the relative path from hyp_RutaArchivo. For example,
                        ' "C:\app\website" becomes "C:\app\". Substring throws if the root has
                        ' fewer than 7 characters.
                        Dim str_texto As String = Server.MapPath("~")
                        Dim intLargo As Integer = Len(str_texto)
                        str_texto = str_texto.Substring(0, intLargo - 7)

                        cfg_general.a_str_valor = str_texto + hyp_RutaArchivo.Text
                    Case enu_config.urlPbi.ToString()

                        ' A URL that web.f_bol_esUrlValida rejects is stored as "-", and that
                        ' value is written back to the text box so the user sees what was saved.
                        Dim urlPbi As String = txt_urlPbi.Text.Trim()
                        If Not web.f_bol_esUrlValida(urlPbi) Then
                            urlPbi = "-"
                        End If
                        txt_urlPbi.Text = urlPbi
                        cfg_general.a_str_valor = urlPbi
                    Case enu_config.CalidadRegistro.ToString()
                        cfg_general.a_str_valor = txt_calidad.Text
                    Case enu_config.textoMapearMime.ToString()
                        cfg_general.a_str_valor = rbl_mapeoMimeRegistro.SelectedValue
                    Case Else
                        ' Skips the update for keys this form doesn't edit. Because cfg_general is
                        ' reused, updating here would write the previous row's value into this
                        ' row.
                        Continue For
                End Select
                cfg_general.f_strActualizar(Nothing)
            Next
        Else
            ' Only these seven keys are created on first save. Other keys, such as
            ' formatoHoraReloj, CalidadRegistro or textoMapearMime, get no row from this branch.
            s_insertarConfig(enu_modulo.general.ToString(), enu_config.nivelXDefecto.ToString(), drp_nivelXDefecto.SelectedValue)
            s_insertarConfig(enu_modulo.general.ToString(), enu_config.numeroDecimales.ToString(), drp_decimalesPrecio.SelectedValue)
            s_insertarConfig(enu_modulo.general.ToString(), enu_config.numeroDecimalesFloat.ToString(), drp_decimalesFloat.SelectedValue)
            s_insertarConfig(enu_modulo.general.ToString(), enu_config.validacionNIT.ToString(), txt_validacionNit.Text)

            s_insertarConfig(enu_modulo.general.ToString(), enu_config.arhivosEnBD.ToString(), rbl_arhivosEnBD.SelectedValue)
            s_insertarConfig(enu_modulo.general.ToString(), enu_config.ExpresionURL.ToString(), txt_expresionURL.Text)
            s_insertarConfig(enu_modulo.general.ToString(), enu_config.urlPbi.ToString(), txt_urlPbi.Text)
        End If
        s_guardarSincronizacion()
    End Sub
    ''' <summary>
    ''' Saves txt_sincronizacion under the matriz company. It updates the first matching row, or
    ''' inserts the key when none exists. Only Rows(0) is used, so any further rows with the same
    ''' key are left as they are.
    ''' </summary>
    Public Sub s_guardarSincronizacion()

        Dim cfg_general As New samm_datos.gen_config(web.f_int_usuarioActual())
        Dim dtb_config = samm_datos.gen_config.f_dttgen_configes("modulo = '" & enu_modulo.general.ToString() & "' AND config='" & enu_config.sincronizacion_WS.ToString() & "'",
                                                                 "eid", "id, config", enu_empresa.matriz.ToString())
        If dtb_config.Rows.Count > 0 Then
            cfg_general.a_int_id = dtb_config.Rows(0)("id")
            cfg_general.a_str_valor = txt_sincronizacion.Text
            cfg_general.f_strActualizar(Nothing)
        Else
            s_insertarConfig(enu_modulo.general.ToString(), enu_config.sincronizacion_WS.ToString(), txt_sincronizacion.Text)
        End If
    End Sub

    ''' <summary>
    ''' Sets the security tab labels from resources and binds the two search controls. The save
    ''' button is shown only when web.f_bln_empresaActualEsHoja is true.
    ''' </summary>
    Private Sub s_inicializarControlesSeguridad()
        lbl_claveExigeMayusculas.Text = Resources.res_etiquetas_gen.claveExigeMayusculas
        lbl_claveExigeNumeros.Text = Resources.res_etiquetas_gen.claveExigeNumeros
        lbl_claveExigeSimbolos.Text = Resources.res_etiquetas_gen.claveExigeSimbolos
        lbl_claveLongitudMinima.Text = Resources.res_etiquetas_gen.claveLongitudMinima
        lbl_claveDiasExpiracion.Text = Resources.res_etiquetas_gen.claveDiasExpiracion
        lbl_minutosSesion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "minutosSesion")


        lbl_cargoTecnicoExterno.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "cargoTecnicoExterno")
        lbl_perfilTecnicoExterno.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "perfilTecnicoExterno")
        lbl_claveObligatorio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "claveObligatorio")

        btn_guardarSeguridad.Visible = web.f_bln_empresaActualEsHoja
        ' Both search controls are bound here, before s_enlazarSeguridad assigns ValorSeleccionado
        ' to them.
        bus_perfilTecnicoExterno.s_enlazar()
        bus_cargoTecnicoExterno.s_enlazar()
    End Sub
    ''' <summary>
    ''' Loads the security settings of the current company into the controls, then shows the license
    ''' minutes. No row count check is needed, since the loop simply does nothing on an empty table.
    ''' </summary>
    Private Sub s_enlazarSeguridad()
        Dim str_valor As String
        Dim str_descripcion As String
        Dim int_parametroGeneral As String
        Dim seg_configSeg As Seguridad
        s_inicializarControlesSeguridad()
        Dim dtb_config = samm_datos.gen_config.f_dttgen_configes("modulo = '" & enu_modulo.seguridad.ToString() & "' and eid=" & web.f_str_empresaActual() & "",
                                                                 "eid", "config, valor, descripcion", web.f_str_empresaActual())

        For Each dataRowConfig In dtb_config.Rows
            str_valor = dataRowConfig("valor")
            str_descripcion = dataRowConfig("descripcion")
            int_parametroGeneral = dataRowConfig("config").ToString()
            Select Case int_parametroGeneral
                Case enu_config.exigeMayusculas.ToString()
                    rbl_claveExigeMayusculas.SelectedValue = str_valor
                    lbl_claveExigeMayusculas.ToolTip = str_descripcion
                Case enu_config.exigeNumeros.ToString()
                    rbl_claveExigeNumeros.SelectedValue = str_valor
                    lbl_claveExigeNumeros.ToolTip = str_descripcion
                Case enu_config.exigeSimbolos.ToString()
                    rbl_claveExigeSimbolos.SelectedValue = str_valor
                    lbl_claveExigeSimbolos.ToolTip = str_descripcion
                Case enu_config.LongitudMinima.ToString()
                    drp_claveLongitudMinima.SelectedValue = str_valor
                    lbl_claveLongitudMinima.ToolTip = str_descripcion
                Case enu_config.sesionTiempo.ToString()
                    txt_minutosSesion.Text = str_valor
                    lbl_minutosSesion.ToolTip = str_descripcion
                Case enu_config.DiasExpiracion.ToString()
                    drp_claveDiasExpiracion.SelectedValue = str_valor
                    lbl_claveDiasExpiracion.ToolTip = str_descripcion
                Case enu_config.perfilTecnicoExterno.ToString()
                    bus_perfilTecnicoExterno.ValorSeleccionado = str_valor
                    lbl_perfilTecnicoExterno.ToolTip = str_descripcion
                Case enu_config.exigeClave.ToString()
                    rbl_claveObligatorio.SelectedValue = str_valor
                    lbl_claveObligatorio.ToolTip = str_descripcion
                Case enu_config.cargoTecnicoExterno.ToString()
                    bus_cargoTecnicoExterno.ValorSeleccionado = str_valor
                    lbl_cargoTecnicoExterno.ToolTip = str_descripcion
            End Select
        Next


        ' These labels show the enum member names as their captions.
        lbl_minutosConsumidos.Text = enu_claveConfiguracion.minutosConsumidos.ToString()
        lbl_minutosDisponibles.Text = enu_claveConfiguracion.minutosDisponibles.ToString()

        seg_configSeg = New Seguridad()

        ' Values come from Seguridad for the current license and go through CDbl, so the labels
        ' hold numbers formatted in the current culture.
        lbl_minutosCon.Text = CDbl(seg_configSeg.f_str_valorConfiguracion(enu_claveConfiguracion.minutosConsumidos, web.f_str_licencia(True)))
        lbl_minutosDis.Text = CDbl(seg_configSeg.f_str_valorConfiguracion(enu_claveConfiguracion.minutosDisponibles, web.f_str_licencia(True)))

        ' A stored value of -1 for available minutes hides all four minute labels.
        If lbl_minutosDis.Text = "-1" Then
            lbl_minutosConsumidos.Visible = False
            lbl_minutosDisponibles.Visible = False
            lbl_minutosCon.Visible = False
            lbl_minutosDis.Visible = False
        Else
            ' Otherwise the shown value becomes the remainder, for example 600 available minus 150
            ' consumed gives 450.
            lbl_minutosDis.Text = CDbl(lbl_minutosDis.Text) - CDbl(lbl_minutosCon.Text)
        End If

    End Sub
    ''' <summary>
    ''' Saves the security tab the same way as the general one. Existing rows for the module are
    ''' updated by id with the value of the matching control, and nine keys are inserted when the
    ''' module has no rows yet.
    ''' </summary>
    Protected Sub btn_guardarSeguridad_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardarSeguridad.Click
        Dim cfg_seguridad As New samm_datos.gen_config(web.f_int_usuarioActual())
        ' Only id and config are read, since the stored value is replaced by the control value on
        ' every row.
        Dim dtb_config = samm_datos.gen_config.f_dttgen_configes("modulo = '" & enu_modulo.seguridad.ToString() & "'",
                                                                 "eid", "id, config", web.f_str_empresaActual())
        If dtb_config.Rows.Count > 0 Then
            For Each dataRowConfig In dtb_config.Rows
                cfg_seguridad.a_int_id = dataRowConfig("id")
                Select Case dataRowConfig("config").ToString()
                    Case enu_config.exigeMayusculas.ToString()
                        cfg_seguridad.a_str_valor = rbl_claveExigeMayusculas.SelectedValue
                    Case enu_config.exigeNumeros.ToString()
                        cfg_seguridad.a_str_valor = rbl_claveExigeNumeros.SelectedValue
                    Case enu_config.exigeSimbolos.ToString()
                        cfg_seguridad.a_str_valor = rbl_claveExigeSimbolos.SelectedValue
                    Case enu_config.LongitudMinima.ToString()
                        cfg_seguridad.a_str_valor = drp_claveLongitudMinima.SelectedValue
                    Case enu_config.sesionTiempo.ToString()
                        cfg_seguridad.a_str_valor = txt_minutosSesion.Text
                    Case enu_config.DiasExpiracion.ToString()
                        cfg_seguridad.a_str_valor = drp_claveDiasExpiracion.SelectedValue
                    Case enu_config.perfilTecnicoExterno.ToString()
                        cfg_seguridad.a_str_valor = bus_perfilTecnicoExterno.ValorSeleccionado
                    Case enu_config.cargoTecnicoExterno.ToString()
                        cfg_seguridad.a_str_valor = bus_cargoTecnicoExterno.ValorSeleccionado
                    Case enu_config.exigeClave.ToString()
                        cfg_seguridad.a_str_valor = rbl_claveObligatorio.SelectedValue

                End Select
                cfg_seguridad.f_strActualizar(Nothing)
            Next
        Else
            ' The insert branch covers each security key that s_enlazarSeguridad reads back.
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.exigeMayusculas.ToString(), rbl_claveExigeMayusculas.SelectedValue)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.exigeNumeros.ToString(), rbl_claveExigeNumeros.SelectedValue)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.exigeSimbolos.ToString(), rbl_claveExigeSimbolos.SelectedValue)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.LongitudMinima.ToString(), drp_claveLongitudMinima.SelectedValue)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.DiasExpiracion.ToString(), drp_claveDiasExpiracion.SelectedValue)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.sesionTiempo.ToString(), txt_minutosSesion.Text)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.perfilTecnicoExterno.ToString(), bus_perfilTecnicoExterno.ValorSeleccionado)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.exigeClave.ToString(), rbl_claveObligatorio.SelectedValue)
            s_insertarConfig(enu_modulo.seguridad.ToString(), enu_config.cargoTecnicoExterno.ToString(), bus_cargoTecnicoExterno.ValorSeleccionado)
        End If

    End Sub

    ''' <summary>
    ''' Sets the labels and list texts of the OT section from resources, binds the three
    ''' preliquidation search controls, and fills the check box lists. The save button is shown only
    ''' when web.f_bln_empresaActualEsHoja is true.
    ''' </summary>
    Private Sub s_inicializarControlesOTS()
        ' The current culture's number format decides which decimal separator the duration field
        ' accepts.
        Dim NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        lbl_costeogastos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "costeoGastos")
        lbl_seccionesreporte.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "seccionesreporte")
        lbl_variablesSeccion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "variables")
        lbl_preferenciaDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "preferenciaDocumento")


        ' Indexes Items(0) and Items(1), so the markup must declare at least two items in
        ' drp_costeogastos.
        drp_costeogastos.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "dividido")
        drp_costeogastos.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "prorrateo")
        lbl_recargoFestivo.Text = Resources.res_etiquetas_gen.recargoFestivo
        lbl_recargoNocturno.Text = Resources.res_etiquetas_gen.recargoNocturno
        lbl_recargoSabado.Text = Resources.res_etiquetas_gen.recargoSabado

        lbl_porcentaje1.Text = "%"
        lbl_porcentaje2.Text = "%"
        lbl_porcentaje3.Text = "%"
        lbl_peso.Text = "$"

        lbl_horaInicioNocturno.Text = Resources.res_etiquetas_gen.horaInicioNocturno
        lbl_horaFinNocturno.Text = Resources.res_etiquetas_gen.horaFinNocturno

        lbl_reportesNumerados.Text = Resources.res_etiquetas_gen.reportesNumerados
        lbl_cierreEvaluacion.Text = Resources.res_etiquetas_gen.cierreEvaluacion

        lbl_horaInicioProgramacion.Text = Resources.res_etiquetas_gen.horaInicioProgramacion
        lbl_horaFinProgramacion.Text = Resources.res_etiquetas_gen.horaFinProgramacion

        lbl_cobroActividadHora.Text = Resources.res_etiquetas_gen.cobroActividadHora
        btn_guardarOTS.Visible = web.f_bln_empresaActualEsHoja

        lbl_subtipoPreliquidacionCliente.Text = Resources.res_etiquetas_gen.subtipoPreliquidacionCliente
        ' The filter must be set before s_enlazar so the binding only lists documents of the
        ' Preliquidacion type. The enum value is concatenated into the filter as its number.
        bus_preliquidacionCliente.a_str_filtros = "id_tipoDocumento=" & enu_TipoDocumento.Preliquidacion
        bus_preliquidacionCliente.s_enlazar()

        lbl_subtipoPreliquidacionDistribuidor.Text = Resources.res_etiquetas_gen.subtipoPreliquidacionDistribuidor
        bus_preliquidacionDistribuidor.a_str_filtros = "id_tipoDocumento=" & enu_TipoDocumento.Preliquidacion
        bus_preliquidacionDistribuidor.s_enlazar()

        lbl_subtipoPreliquidacionFabricante.Text = Resources.res_etiquetas_gen.subtipoPreliquidacionFabricante
        bus_preliquidacionFabricante.a_str_filtros = "id_tipoDocumento=" & enu_TipoDocumento.Preliquidacion
        bus_preliquidacionFabricante.s_enlazar()

        lbl_salariominimo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "salariominimo")

        lbl_aprobarAlCrearOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "aprobarAlCrearOT")
        lbl_consolidaPreliquidacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "consolidaPreliquidacion")
        lbl_horaEvento.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "horaEvento")

        lbl_duracionProgramacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "duracionSugeridaProgramacion")
        ' Makes the filter accept the culture's currency decimal separator as the only extra
        ' character.
        ftb_duracionProgramacion.ValidChars = NumberFormatInfo.CurrencyDecimalSeparator
        lbl_registrosEnCheckList.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "lbl_registrosEnCheckList")
        lbl_motivoCancelacionObligatorio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "motivoCancelacion")

        ' With a comma separator the duration box also gets a client-side keypress handler.
        If ftb_duracionProgramacion.ValidChars = "," Then
            txt_duracionProgramacion.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id); "
        End If

        ' Each helper fills one check box list before any stored selection can be applied to it.
        s_llenarCBLconTipoCatalogo(cbl_consolidaPreliquidacion)
        s_llenarCBLcierreOT(cbl_cerrarOT)
        s_llenarCBLReporteNumerado()
        s_llenarCBLseccionesReporte()
        s_llenarCBLseccionVariable()
        s_llenarCBLTipoProgramacionMotivoCancelacion()
        s_llenarCBLpreferenciaDocumento()
        lbl_cerrarOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "validarCerrarOT")

        lbl_taxonomia.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "usarTaxonomia")
        lbl_controldeTiempos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "ControltiempoTecnico")
        lbl_textoEnriquecido.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "textoEnriquecido")

        lbl_EquiposPorTercerocomprador.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "EquiposPorTercerocomprador")
        ' Index 0 and 1 of each yes/no list are relabelled from res_etiquetas, so both lists must
        ' declare their items in that order.
        rbl_EquiposPorTercerocomprador.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_EquiposPorTercerocomprador.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        lbl_enlazarSugeridosOTOrigen.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "EnlazarSugeridosOTOrigen")
        rbl_enlazarSugeridosOTOrigen.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_enlazarSugeridosOTOrigen.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
    End Sub

End Class

End Namespace
