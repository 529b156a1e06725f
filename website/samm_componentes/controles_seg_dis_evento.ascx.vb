' A user control that lets users create, view, duplicate and search equipment events. It switches
' every field between a view look, a search look and an edit look according to the form state kept
' by its base class. Page_Load builds labels and client scripts once. s_enlazar loads a stored
' event into the controls. s_guardarFormulario writes them back together with the event status,
' taxonomy and trace. f_str_obtenerFiltro turns the same controls into a SQL where clause for the
' grid, and choosing an equipment decides the hour meter fields, the work order list and whether
' status and motive are required.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_dis_evento
    Inherits formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar from the editability check on the record's uid. When False, the
    ''' equipment, motive and user lookups show the stored auxiliary texts instead of selected ids.
    ''' As an ordinary instance field it is rebuilt on each request, so it only holds for the
    ''' request that called s_enlazar.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' The one-time setup below runs only on the first request. The start-time wiring after it runs
    ''' on every request, because it depends on the selected id and the form state, and both can
    ''' change between postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Labels, list items and client scripts must exist before s_parametrosURL, because
            ' that method may preselect an equipment and show the hour meter fields.
            s_inicializarControles()
            s_parametrosURL()

        End If

        ' While no record is selected (id 0) or the state equals 3, changing the start hour copies
        ' it into the status date and hour through asignarHora. The status date is locked so that
        ' it follows the start. For a stored record the link is removed and the status date
        ' becomes editable. s_cambiarEstadoControles applies the same rule in edit mode.
        If a_int_idRegistroSeleccionado = 0 Or a_enu_estadoFormulario = 3 Then
            fec_fechaHoraInicio_ff.onTxtHoraChange = "asignarHora('" & fec_estatusEvento_fh.ClientIDFecha & "','" & fec_estatusEvento_fh.ClientIDHora & "','" & fec_fechaHoraInicio_ff.ClientIDFecha & "','" & fec_fechaHoraInicio_ff.ClientIDHora & "');"
            fec_estatusEvento_fh.a_bol_deshabilitar = True
        Else
            fec_fechaHoraInicio_ff.onTxtHoraChange = ""
            fec_estatusEvento_fh.a_bol_deshabilitar = False
        End If
    End Sub

    'Dispara el proceso que guarda/edita/busca/elimina según el estado del formulario
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving only happens in new or duplicate state. The grid command and the master page's
        ' "upp_barra" panel update are skipped only while lbl_mensajeHorometro is non-empty, which
        ' the save sets when the hour meter is missing or rejected. Messages that the save writes
        ' to lbl_mensaje do not stop the refresh.
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.duplicado Then
            s_guardarFormulario()
            If lbl_mensajeHorometro.Text = "" Then
                OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' In search state the same button runs a search: the where clause from
            ' f_str_obtenerFiltro travels to the container as the argument of an "ActualizaGrilla"
            ' command. Any other state does nothing here.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    'Activa o desactiva el mostrar los bocadillos de ayuda
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    'Inicializa los controles del formulario..
    Public Sub s_inicializarControles()
        ' -1 is the "nothing selected" value throughout this control; the save and filter code
        ' test the lookups against -1.
        bus_ot.ValorSeleccionado = -1

        'Titulos de columnas
        lbl_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_codigo")
        lbl_evento.Text = Resources.res_metadata.dis_evento_evento
        lbl_evento_codigo.Text = Resources.res_metadata.dis_evento_evento_codigo
        lbl_fechaHoraInicio_ff.Text = Resources.res_metadata.dis_evento_fechahorainicio_ff
        lbl_fechaHoraFin_ff.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaHoraFin")
        lbl_duracion_hh.Text = Resources.res_metadata.dis_evento_duracion_hh
        lbl_horometro.Text = Resources.res_metadata.equ_equipo_horometroactual
        ' The hour meter validator accepts the current culture's decimal separator as an extra
        ' valid character. When that separator is a comma, the field also gets the pulsaNumero
        ' keypress handler.
        ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometro.ValidChars = "," Then
            txt_horometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_afectaProduccion.Text = Resources.res_metadata.dis_evento_afectaproduccion
        lbl_notas.Text = Resources.res_metadata.dis_evento_notas
        lbl_id_equipo.Text = Resources.res_metadata.dis_evento_id_equipo
        lbl_id_motivoEvento.Text = Resources.res_metadata.dis_evento_id_motivoevento
        lbl_id_usuario.Text = Resources.res_metadata.dis_evento_id_usuario
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        lbl_ot.Text = Resources.res_metadata.doc_documento_ot_documento_ot
        ' The duration (days box plus hours control) and the end date/time stay in step on the
        ' client. Editing the duration hours or days calls calcularFechaFinDesdeDuracion to move
        ' the end, and editing the end hour calls calcularDuracionDesdeFechaFin to recompute the
        ' duration. Both scripts receive the start's client ids, so these controls must keep their
        ' client ids.
        fec_duracion_hh.onTxtHoraChange = "javascript:calcularFechaFinDesdeDuracion('" + fec_fechaHoraInicio_ff.ClientIDFecha + "','" + fec_fechaHoraInicio_ff.ClientIDHora + "','" + txt_duracion_dia.ClientID + "',this.id, '" + fec_fechaHoraFin_ff.ClientIDFecha + "', '" + fec_fechaHoraFin_ff.ClientIDHora + "');"
        txt_duracion_dia.Attributes("onChange") = "javascript:calcularFechaFinDesdeDuracion('" + fec_fechaHoraInicio_ff.ClientIDFecha + "','" + fec_fechaHoraInicio_ff.ClientIDHora + "',this.id , '" + fec_duracion_hh.ClientIDHora + "', '" + fec_fechaHoraFin_ff.ClientIDFecha + "', '" + fec_fechaHoraFin_ff.ClientIDHora + "');"
        fec_fechaHoraFin_ff.onTxtHoraChange = "calcularDuracionDesdeFechaFin('" + fec_fechaHoraInicio_ff.ClientIDFecha + "','" + fec_fechaHoraInicio_ff.ClientIDHora + "','" + txt_duracion_dia.ClientID + "', '" + fec_duracion_hh.ClientIDHora + "', '" + fec_fechaHoraFin_ff.ClientIDFecha + "', this.id);"
        ' The motive script gets an empty second argument here. bus_equipo_seleccionar rewires it
        ' with the equipment serial when the equipment uses an hour meter, and
        ' s_cambiarEstadoControles resets it to read this.value.
        bus_motivoEvento.a_str_onClientDropChange = "textoMotivo(" + bus_motivoEvento.a_str_clientID + ".value ,'','" + bus_motivoEvento.a_str_clientID + "','" + txt_evento.ClientID + "')"

        lbl_tipoEvento.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "eventoTipo")
        lbl_fechaHoraEsperada_fh.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaHoraEstimada")
        lbl_estatusEvento.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "estatusEvento")
        lbl_afectaCliente.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "afectaCliente")
        lbl_sistema.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_sistema_sistema")

        ' One radio item per enu_eventoTipo member: the value is the enum's numeric value and the
        ' text is looked up in res_etiquetas_dis under the member's name. Adding an enum member
        ' therefore needs a matching resource key.
        For Each r_enu_tiposEvento As enu_eventoTipo In [Enum].GetValues(GetType(enu_eventoTipo))
            Dim li As New ListItem
            li.Value = CInt(r_enu_tiposEvento)
            li.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", r_enu_tiposEvento.ToString)
            rbl_tipoEvento.Items.Add(li)
        Next
        ' Two fixed choices, "representante" with value 0 and "cliente" with value 1. The save
        ' treats "0" or no selection as False and anything else as True.
        Dim lit_representante As New ListItem
        lit_representante.Value = 0
        lit_representante.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "representante")
        rbl_afectaCliente.Items.Add(lit_representante)
        Dim lit_cliente As New ListItem
        lit_cliente.Value = 1
        lit_cliente.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "cliente")
        rbl_afectaCliente.Items.Add(lit_cliente)
        lbl_duracion_dias.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "diaHora")
        lbl_duracion_dias_bus.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "diaHora")
        lbl_taxonomia.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")

        ' The "ots" general parameter of the eventos configuration, read per company, switches the
        ' taxonomy row. Empty or "0" hides it and leaves the equipment lookup unfiltered; any
        ' other value shows it and restricts equipment to the activoFijo catalogue subtype. The
        ' save only stores taxonomy while this row is visible.
        Dim str_activarTaxonomia As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.eventos.ToString, "ots", samm_web.web.f_str_empresaActual())

        If str_activarTaxonomia = "" Or str_activarTaxonomia = "0" Then
            tr_taxonomia.Visible = False
            bus_equipo.a_str_filtros = ""
        Else
            tr_taxonomia.Visible = True
            bus_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=" & capadatos.samm_datos.cat_subTipoCatalogo.enu_subTipoCatalogo.activoFijo
        End If

        ' Item texts written in markup as "file,key" are replaced by the resource text from that
        ' file and key; other texts stay as they are. Items(0) and Items(1) are read directly, so
        ' the list must hold at least two items.
        rbl_afectaProduccion.Items(0).Text = IIf(rbl_afectaProduccion.Items(0).Text <> "" And rbl_afectaProduccion.Items(0).Text.Contains(","), samm_web.web.f_str_textoDesdeArchivoRecurso(rbl_afectaProduccion.Items(0).Text.Split(",")(0), rbl_afectaProduccion.Items(0).Text.Split(",")(1)), rbl_afectaProduccion.Items(0).Text)
        rbl_afectaProduccion.Items(1).Text = IIf(rbl_afectaProduccion.Items(1).Text <> "" And rbl_afectaProduccion.Items(1).Text.Contains(","), samm_web.web.f_str_textoDesdeArchivoRecurso(rbl_afectaProduccion.Items(1).Text.Split(",")(0), rbl_afectaProduccion.Items(1).Text.Split(",")(1)), rbl_afectaProduccion.Items(1).Text)

        ' Work orders whose status code is CER or CAN are left out of the list. s_limpiarControles
        ' restores the same filter, and bus_equipo_seleccionar narrows it to the chosen equipment.
        bus_ot.a_str_filtros = "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <>  'CAN'"
        bus_ot.s_enlazar()
        ' The hour meter stays hidden until an equipment that uses one is picked. The string
        ' "false" is converted to Boolean False.
        lbl_horometro.Visible = "false"
        txt_horometro.Visible = "false"

        ' The system lookup is shown only when the current company has at least one active system
        ' row.
        If (capadatos.samm_datos.cat_sistema.f_dttcat_sistemas("active = 1 ",, " active ", samm_web.web.f_str_empresaActual).Rows.Count <= 0) Then
            lbl_sistema.Visible = False
            bus_sistema.Visible = False
        Else
            lbl_sistema.Visible = True
            bus_sistema.Visible = True
        End If
        fec_estatusEvento_fh.a_bol_deshabilitar = False

    End Sub

    'Cambia el estado de los controles según el estado del formulario.
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base call runs first so that the settings below override whatever it sets. The
        ' motive script is then rebuilt to read the dropdown's own value through this.value.
        MyBase.s_cambiarEstadoControles()
        bus_motivoEvento.a_str_onClientDropChange = "textoMotivo(this.value ,'','" + bus_motivoEvento.a_str_clientID + "','" + txt_evento.ClientID + "')"
        'Cambiar estado de controles dependiendo del estado del formulario.
        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            'Establecer los CssClass de los controles
            txt_codigo.CssClass = "txt_formulario_blo"
            txt_evento.CssClass = "txt_formulario_blo"
            txt_evento_codigo.CssClass = "txt_formulario_blo"
            fec_fechaHoraInicio_ff.CssClass = "txt_fecha_blo"
            fec_fechaHoraInicio_ff.CssClassHora = "txt_hora_blo"
            fec_fechaHoraFin_ff.CssClass = "txt_fecha_blo"
            fec_fechaHoraFin_ff.CssClassHora = "txt_hora_blo"
            fec_duracion_hh.CssClass = "txt_fecha_blo"
            fec_duracion_hh.CssClassHora = "txt_hora_blo"
            txt_horometro.CssClass = "txt_numero_blo"
            rbl_afectaProduccion.CssClass = "rbl_blo"
            txt_notas.CssClass = "txt_formulario_blo"
            bus_equipo.CssClass = "_blo"
            bus_motivoEvento.CssClass = "_blo"
            bus_usuario.CssClass = "_blo"
            ' The hour meter is forced visible in view mode even when the equipment does not use
            ' one, so a stored reading is always shown.
            txt_horometro.Visible = True
            bus_ot.CssClass = "_blo"
            bus_sistema.CssClass = "_blo"
            fec_fechaHoraEsperada_fh.CssClass = "txt_fecha_blo"
            fec_fechaHoraEsperada_fh.CssClassHora = "txt_hora_blo"
            txt_duracion_dia.CssClass = "txt_entero_blo"
            rbl_tipoEvento.CssClass = "rbl_blo"
            rbl_afectaCliente.CssClass = "rbl_blo"
            bus_estatusEvento.CssClass = "_blo"
            fec_estatusEvento_fh.CssClass = "txt_fecha_blo"
            fec_estatusEvento_fh.CssClassHora = "txt_hora_blo"
            fec_estatusEvento_fh.Visible = True
            txt_observacionesEstadoEvento.CssClass = "txt_formulario_blo"
            txt_observacionesEstadoEvento.Visible = True
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = "_blo"
            lbl_taxonomia.Visible = True
        End If
        ' Search mode clears every value first so that the filter starts empty, then shows the
        ' "_bus" upper-bound twins. The status date, observations and taxonomy are hidden because
        ' f_str_obtenerFiltro has no clause for them.
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            'Establecer los CssClass de los controles de búsqueda
            txt_codigo.CssClass = "txt_formulario_bus"
            txt_evento.CssClass = "txt_formulario_bus"
            txt_evento_codigo.CssClass = "txt_formulario_bus"
            fec_fechaHoraInicio_ff.CssClass = "txt_fecha_bus"
            fec_fechaHoraInicio_ff.CssClassHora = "txt_hora_bus"
            fec_fechaHoraFin_ff.CssClass = "txt_fecha_bus"
            fec_fechaHoraFin_ff.CssClassHora = "txt_hora_bus"
            fec_duracion_hh.CssClass = "txt_fecha_bus"
            fec_duracion_hh.CssClassHora = "txt_hora_bus"
            txt_horometro.CssClass = "txt_numero_bus"
            rbl_afectaProduccion.CssClass = "rbl_bus"
            txt_notas.CssClass = "txt_formulario_bus"
            bus_equipo.CssClass = "_bus"
            bus_motivoEvento.CssClass = "_bus"
            bus_usuario.CssClass = "_bus"
            txt_horometro.Visible = True
            bus_ot.CssClass = "_bus"
            bus_sistema.CssClass = "_bus"
            fec_fechaHoraEsperada_fh.CssClass = "txt_fecha_bus"
            fec_fechaHoraEsperada_fh.CssClassHora = "txt_hora_bus"
            txt_duracion_dia.CssClass = "txt_entero_bus"
            rbl_tipoEvento.CssClass = "rbl_bus"
            rbl_afectaCliente.CssClass = "rbl_bus"
            bus_estatusEvento.CssClass = "_bus"
            fec_estatusEvento_fh.Visible = False
            txt_observacionesEstadoEvento.Visible = False
            tax_taxonomia.CssClass = "_bus"
            tax_taxonomia.Visible = False
            lbl_taxonomia.Visible = False

        End If
        ' Edit mode (new or duplicate) binds the lookups with their validation settings through
        ' s_controlesEdicion and restores the normal classes.
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.duplicado Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            'Establecer los CssClass de los controles en edición
            txt_codigo.CssClass = "txt_formulario"
            txt_evento.CssClass = "txt_formulario"
            txt_evento_codigo.CssClass = "txt_formulario"
            fec_fechaHoraInicio_ff.CssClass = "txt_fecha"
            fec_fechaHoraInicio_ff.CssClassHora = "txt_hora"
            fec_fechaHoraFin_ff.CssClass = "txt_fecha"
            fec_fechaHoraFin_ff.CssClassHora = "txt_hora"
            fec_duracion_hh.CssClass = "txt_fecha"
            fec_duracion_hh.CssClassHora = "txt_hora"
            txt_horometro.CssClass = "txt_numero"
            rbl_afectaProduccion.CssClass = "rbl"
            txt_notas.CssClass = "txt_formulario"
            bus_equipo.CssClass = ""
            bus_motivoEvento.CssClass = ""
            bus_usuario.CssClass = ""
            bus_ot.CssClass = ""
            bus_sistema.CssClass = ""
            fec_fechaHoraEsperada_fh.CssClass = "txt_fecha"
            fec_fechaHoraEsperada_fh.CssClassHora = "txt_hora"
            txt_duracion_dia.CssClass = "txt_entero"
            rbl_tipoEvento.CssClass = "rbl"
            rbl_afectaCliente.CssClass = "rbl"
            bus_estatusEvento.CssClass = ""
            fec_estatusEvento_fh.CssClass = "txt_fecha"
            fec_estatusEvento_fh.CssClassHora = "txt_hora"
            fec_estatusEvento_fh.Visible = True
            txt_observacionesEstadoEvento.CssClass = "txt_formulario"
            txt_observacionesEstadoEvento.Visible = True
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = ""
            lbl_taxonomia.Visible = True
            ' Same rule as in Page_Load, but the start date textbox also gets the asignarHora
            ' onchange. Changing either the start date or the start hour of an unsaved event
            ' therefore carries over into the status date.
            If a_int_idRegistroSeleccionado = 0 Or a_enu_estadoFormulario = 3 Then
                CType(fec_fechaHoraInicio_ff.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "asignarHora('" & fec_estatusEvento_fh.ClientIDFecha & "','" & fec_estatusEvento_fh.ClientIDHora & "','" & fec_fechaHoraInicio_ff.ClientIDFecha & "','" & fec_fechaHoraInicio_ff.ClientIDHora & "');"
                fec_fechaHoraInicio_ff.onTxtHoraChange = "asignarHora('" & fec_estatusEvento_fh.ClientIDFecha & "','" & fec_estatusEvento_fh.ClientIDHora & "','" & fec_fechaHoraInicio_ff.ClientIDFecha & "','" & fec_fechaHoraInicio_ff.ClientIDHora & "');"
                fec_estatusEvento_fh.a_bol_deshabilitar = True

            Else
                fec_fechaHoraInicio_ff.onTxtHoraChange = ""
                fec_estatusEvento_fh.a_bol_deshabilitar = False

            End If
        End If
        ' This runs after the mode blocks, so it overrides their visibility in every state. With
        ' no active event status for the company, the status fields are hidden, disabled and not
        ' required. Otherwise they are shown again, including the status date and observations
        ' that the search block hid just above.
        If capadatos.samm_datos.dis_estadoEvento.f_dttdis_estadoEventos("active = 1 ",, " active ", samm_web.web.f_str_empresaActual).Rows.Count <= 0 Then
            lbl_estatusEvento.Visible = False
            bus_estatusEvento.Visible = False
            txt_observacionesEstadoEvento.Visible = False
            fec_estatusEvento_fh.Visible = False
            bus_estatusEvento.a_bol_deshabilitar = True
            fec_estatusEvento_fh.a_bln_obligatorio = False
        Else
            lbl_estatusEvento.Visible = True
            bus_estatusEvento.Visible = True
            txt_observacionesEstadoEvento.Visible = True
            fec_estatusEvento_fh.Visible = True
            bus_estatusEvento.a_bol_deshabilitar = False
            fec_estatusEvento_fh.a_bln_obligatorio = True
        End If

    End Sub

    'Establece los controles del formulario con los valores por defecto
    Public Overrides Sub s_limpiarControles()
        ' Puts every field back to empty. Lookups are reset through their own s_limpiar, the hour
        ' meter is hidden again and both message labels are emptied.
        txt_evento.Text = ""
        txt_evento_codigo.Text = ""
        fec_fechaHoraInicio_ff.FechaSeleccionada = Nothing
        fec_fechaHoraFin_ff.FechaSeleccionada = Nothing
        txt_horometro.Text = ""
        rbl_afectaProduccion.SelectedValue = Nothing
        txt_notas.Texto = ""
        txt_codigo.Text = ""
        bus_equipo.s_limpiar()
        bus_motivoEvento.s_limpiar()
        bus_usuario.s_limpiar()
        txt_horometro.Text = ""
        lbl_textoHorometro.Text = ""
        lbl_horometro.Visible = "false"
        txt_horometro.Visible = "false"
        fec_fechaHoraEsperada_fh.FechaSeleccionada = Nothing
        txt_duracion_dia.Text = ""
        fec_duracion_hh.FechaSeleccionada = Nothing
        rbl_tipoEvento.SelectedValue = Nothing
        rbl_afectaCliente.SelectedValue = Nothing
        bus_estatusEvento.s_limpiar()
        bus_sistema.s_limpiar()
        fec_estatusEvento_fh.FechaSeleccionada = Nothing
        txt_observacionesEstadoEvento.Text = ""
        lbl_mensaje.Text = ""
        tax_taxonomia.s_limpiar()
        ' The work order filter goes back to the unrestricted open-order form because the
        ' equipment was just cleared, and the list is rebound so that it matches.
        bus_ot.a_str_filtros = "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <>  'CAN'"
        bus_ot.s_enlazar()
    End Sub

    'Establece el foco del formulario en un control definido.
    Public Overrides Sub Focus()
        ' Sets focus on the event text box through the page-level SetFocus, using its client id.
        MyBase.Focus()
        SetFocus(txt_evento.ClientID)
    End Sub

    'Trae el registro de la base de datos y establece los valores en cada control
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of 0 or below leave the form untouched. For a real id the record is loaded with the
        ' current user, becomes the selected record, and its uid drives the editability check.
        If p_int_idRegistro > 0 Then
            Dim str_hr As String = ""
            Dim str_minutosActualEstadoEvento As String = ""
            Dim str_fechaHoraActualEstadoEvento As String = ""
            Dim dtt_evento As capadatos.samm_datos.dis_evento
            dtt_evento = New capadatos.samm_datos.dis_evento(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = dtt_evento.f_str_getUid
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(dtt_evento.f_str_getUid, "dis_evento")
            If Not m_bol_registroEditable Then
                dtt_evento.f_str_enlazarAuxiliares()
            End If
            txt_evento.Text = dtt_evento.a_str_evento
            txt_evento_codigo.Text = dtt_evento.a_str_evento_codigo
            ' The work order and the hour meter reading come from Produccion lookups on the trace
            ' table for the current company, not from the event row. "{0:F}" shows two decimals,
            ' so a reading of 1234.5 appears as 1234.50 with the culture's separator.
            bus_ot.ValorSeleccionado = samm_logica.Produccion.f_int_otEvento(dtt_evento.a_int_id, samm_web.web.f_str_empresaActual(capadatos.samm_datos.equ_trazabilidad.str_tabla))
            txt_horometro.Text = String.Format("{0:F}", samm_logica.Produccion.f_dbl_horometroEvento(dtt_evento.a_int_id, samm_web.web.f_str_empresaActual(capadatos.samm_datos.equ_trazabilidad.str_tabla)))

            If dtt_evento.a_bol_afectaProduccion Then
                rbl_afectaProduccion.SelectedValue = "1"
            Else
                rbl_afectaProduccion.SelectedValue = "0"
            End If
            txt_notas.Texto = dtt_evento.a_str_notas

            ' For an editable record the ids go into the lookups with their text cleared.
            ' bus_equipo_seleccionar is then called directly so that the work order list, hour
            ' meter fields and rental rules follow the loaded equipment. A locked record only
            ' shows the stored auxiliary texts.
            If m_bol_registroEditable Then
                bus_equipo.ValorSeleccionado = dtt_evento.a_int_id_equipo
                bus_equipo.a_str_texto = ""
                bus_equipo_seleccionar(Nothing, Nothing)
            Else
                bus_equipo.a_str_texto = dtt_evento.a_str_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_motivoEvento.ValorSeleccionado = dtt_evento.a_int_id_motivoEvento
                bus_motivoEvento.a_str_texto = ""
            Else
                bus_motivoEvento.a_str_texto = dtt_evento.a_str_motivoEvento_aux
            End If

            If m_bol_registroEditable Then
                bus_usuario.ValorSeleccionado = dtt_evento.a_int_id_usuario
                bus_usuario.a_str_texto = ""
            Else
                bus_usuario.a_str_texto = dtt_evento.a_str_usuario_aux
            End If
            ' The status block runs only when the event has a current status. It reads the newest
            ' active history row (ordered by id desc) for that event and status, and fills the
            ' status date, observations, client impact and system from it. A stored system of 0
            ' becomes -1, the lookup's empty value.
            If dtt_evento.a_int_id_estadoEvento > 0 Then
                Dim dtt_estadoEventoEventos As Data.DataTable = capadatos.samm_datos.dis_evento_estadoEvento.f_dttdis_evento_estadoEventos("active=1 and id_evento=" & dtt_evento.a_int_id & " and id_estadoEvento=" & dtt_evento.a_int_id_estadoEvento, "id desc", "fechaHoraRegistro_fh, evento_estadoEvento,afectaCliente,id_sistema", samm_web.web.f_str_empresaActual)
                bus_estatusEvento.ValorSeleccionado = dtt_evento.a_int_id_estadoEvento
                If dtt_estadoEventoEventos.Rows.Count > 0 Then
                    fec_estatusEvento_fh.FechaSeleccionada = dtt_estadoEventoEventos.Rows(0)("fechaHoraRegistro_fh")
                    txt_observacionesEstadoEvento.Text = dtt_estadoEventoEventos.Rows(0)("evento_estadoEvento")
                    rbl_afectaCliente.SelectedValue = IIf(dtt_estadoEventoEventos.Rows(0)("afectaCliente"), 1, 0)
                    bus_sistema.ValorSeleccionado = IIf(dtt_estadoEventoEventos.Rows(0)("id_sistema") = 0, -1, dtt_estadoEventoEventos.Rows(0)("id_sistema"))


                    ' Dates are packed as ddMMyyyyHHmm with zero padding: day 5, month 3, hour 8,
                    ' minute 7 give "0503" + year + "0807". str_hr holds the end and
                    ' str_fechaHoraActualEstadoEvento holds the status date.
                    ' str_minutosActualEstadoEvento repeats the status date only when the event
                    ' has an end; otherwise it stays empty.
                    If dtt_evento.a_dat_duracion_hh <> #1/1/1900# Then
                        str_hr = CStr(IIf(dtt_evento.a_dat_duracion_hh.Day < 10, 0, "") & dtt_evento.a_dat_duracion_hh.Day.ToString) & CStr(IIf(dtt_evento.a_dat_duracion_hh.Month < 10, 0, "") & dtt_evento.a_dat_duracion_hh.Month.ToString) & dtt_evento.a_dat_duracion_hh.Year.ToString & CStr(IIf(dtt_evento.a_dat_duracion_hh.Hour < 10, 0, "") & dtt_evento.a_dat_duracion_hh.Hour.ToString) & CStr(IIf(dtt_evento.a_dat_duracion_hh.Minute < 10, 0, "") & dtt_evento.a_dat_duracion_hh.Minute.ToString)
                        Dim dat_evento_estadoEvento As Date = CType(dtt_estadoEventoEventos.Rows(0)("fechaHoraRegistro_fh"), Date)
                        str_minutosActualEstadoEvento = CStr(IIf(dat_evento_estadoEvento.Day < 10, 0, "") & dat_evento_estadoEvento.Day.ToString) & CStr(IIf(dat_evento_estadoEvento.Month < 10, 0, "") & dat_evento_estadoEvento.Month.ToString) & dat_evento_estadoEvento.Year.ToString & CStr(IIf(dat_evento_estadoEvento.Hour < 10, 0, "") & dat_evento_estadoEvento.Hour.ToString) & CStr(IIf(dat_evento_estadoEvento.Minute < 10, 0, "") & dat_evento_estadoEvento.Minute.ToString)
                        str_fechaHoraActualEstadoEvento = CStr(IIf(dat_evento_estadoEvento.Day < 10, 0, "") & dat_evento_estadoEvento.Day.ToString) & CStr(IIf(dat_evento_estadoEvento.Month < 10, 0, "") & dat_evento_estadoEvento.Month.ToString) & dat_evento_estadoEvento.Year.ToString & CStr(IIf(dat_evento_estadoEvento.Hour < 10, 0, "") & dat_evento_estadoEvento.Hour.ToString) & CStr(IIf(dat_evento_estadoEvento.Minute < 10, 0, "") & dat_evento_estadoEvento.Minute.ToString)
                    Else
                        str_hr = ""
                        str_minutosActualEstadoEvento = ""
                        Dim dat_evento_estadoEvento As Date = CType(dtt_estadoEventoEventos.Rows(0)("fechaHoraRegistro_fh"), Date)
                        str_fechaHoraActualEstadoEvento = CStr(IIf(dat_evento_estadoEvento.Day < 10, 0, "") & dat_evento_estadoEvento.Day.ToString) & CStr(IIf(dat_evento_estadoEvento.Month < 10, 0, "") & dat_evento_estadoEvento.Month.ToString) & dat_evento_estadoEvento.Year.ToString & CStr(IIf(dat_evento_estadoEvento.Hour < 10, 0, "") & dat_evento_estadoEvento.Hour.ToString) & CStr(IIf(dat_evento_estadoEvento.Minute < 10, 0, "") & dat_evento_estadoEvento.Minute.ToString)
                    End If
                    ' The status hour field gets the same s_validarfechaHora call on change and on
                    ' blur. The call receives the packed start, end, status date, the second
                    ' status string and the two client ids of the status date control, and returns
                    ' false.
                    CType(fec_estatusEvento_fh.FindControl("txt_hora"), TextBox).Attributes("onChange") = "javascript:s_validarfechaHora('" & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Day < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Day.ToString) & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Month < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Month.ToString) & dtt_evento.a_dat_fechaHoraInicio_ff.Year.ToString & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Hour < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Hour.ToString) & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Minute < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Minute.ToString) & "','" & str_hr & "','" & str_fechaHoraActualEstadoEvento & "','" & str_minutosActualEstadoEvento & "','" & fec_estatusEvento_fh.ClientIDFecha & "','" & fec_estatusEvento_fh.ClientIDHora & "');return false;"
                    CType(fec_estatusEvento_fh.FindControl("txt_hora"), TextBox).Attributes("onBlur") = "javascript:s_validarfechaHora('" & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Day < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Day.ToString) & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Month < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Month.ToString) & dtt_evento.a_dat_fechaHoraInicio_ff.Year.ToString & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Hour < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Hour.ToString) & CStr(IIf(dtt_evento.a_dat_fechaHoraInicio_ff.Minute < 10, 0, "") & dtt_evento.a_dat_fechaHoraInicio_ff.Minute.ToString) & "','" & str_hr & "','" & str_fechaHoraActualEstadoEvento & "','" & str_minutosActualEstadoEvento & "','" & fec_estatusEvento_fh.ClientIDFecha & "','" & fec_estatusEvento_fh.ClientIDHora & "');return false;"

                End If
            End If

            ' The start is loaded before the duration math because the duration date is built from
            ' the start's calendar day.
            rbl_tipoEvento.SelectedValue = dtt_evento.a_int_eventoTipo
            fec_fechaHoraInicio_ff.FechaSeleccionada = dtt_evento.a_dat_fechaHoraInicio_ff
            ' A real end after the start fills the end field and derives the duration. Example:
            ' start 08:15 and end two calendar days later at 11:45 give 2 days, 51 hour boundaries
            ' (3 after removing 48) and 3090 minutes (30 after removing days and hours). The
            ' duration control gets the start day's midnight plus 2 days 3 hours 30 minutes, so
            ' its time shows 03:30, and the days box shows 2.
            If dtt_evento.a_dat_duracion_hh > New Date(1900, 1, 1) And dtt_evento.a_dat_duracion_hh > dtt_evento.a_dat_fechaHoraInicio_ff Then
                fec_fechaHoraFin_ff.FechaSeleccionada = dtt_evento.a_dat_duracion_hh
                Dim dat_duracion_hh As New Date(fec_fechaHoraInicio_ff.FechaSeleccionada.Year, fec_fechaHoraInicio_ff.FechaSeleccionada.Month, fec_fechaHoraInicio_ff.FechaSeleccionada.Day)
                Dim int_dias As Integer = DateDiff(DateInterval.Day, dtt_evento.a_dat_fechaHoraInicio_ff, dtt_evento.a_dat_duracion_hh)
                Dim int_horas As Integer = DateDiff(DateInterval.Hour, dtt_evento.a_dat_fechaHoraInicio_ff, dtt_evento.a_dat_duracion_hh) - (int_dias * 24)
                Dim int_horas2 As Double = DateDiff(DateInterval.Hour, dtt_evento.a_dat_fechaHoraInicio_ff, dtt_evento.a_dat_duracion_hh)
                Dim int_minutos As Integer = DateDiff(DateInterval.Minute, dtt_evento.a_dat_fechaHoraInicio_ff, dtt_evento.a_dat_duracion_hh) - (int_dias * 24 * 60) - (int_horas * 60)
                Dim int_minutos2 As Integer = DateDiff(DateInterval.Minute, dtt_evento.a_dat_fechaHoraInicio_ff, dtt_evento.a_dat_duracion_hh) - (int_horas2 * 60)
                dat_duracion_hh = dat_duracion_hh.AddDays(int_dias)
                dat_duracion_hh = dat_duracion_hh.AddHours(int_horas)
                dat_duracion_hh = dat_duracion_hh.AddMinutes(int_minutos)
                fec_duracion_hh.FechaSeleccionada = dat_duracion_hh
                txt_duracion_dia.Text = int_dias
                ' Total hours in brackets: int_horas2 plus the leftover minutes as a fraction.
                ' With a comma decimal culture, 51 hours and 30 minutes turn 0,5 into "5" after
                ' removing "0,", which gives "(51,5 Hrs)". With no leftover minutes only "(51
                ' Hrs)" is shown.
                lbl_totalHoras.Text = "(" & CStr(int_horas2) & IIf(int_minutos2 > 0, "," & Math.Round(Double.Parse(CStr(int_minutos2 / 60)), 2).ToString.Replace("0,", ""), "") & " Hrs)"

            ElseIf dtt_evento.a_dat_duracion_hh = #1/1/1900# Then
                Dim dat_duracion_hh As New Date(fec_fechaHoraInicio_ff.FechaSeleccionada.Year, fec_fechaHoraInicio_ff.FechaSeleccionada.Month, fec_fechaHoraInicio_ff.FechaSeleccionada.Day)
                Dim int_dias As Integer = DateDiff(DateInterval.Day, dtt_evento.a_dat_fechaHoraInicio_ff, Now)
                Dim int_horas As Integer = DateDiff(DateInterval.Hour, dtt_evento.a_dat_fechaHoraInicio_ff, Now) - (int_dias * 24)
                Dim int_horas2 As Double = DateDiff(DateInterval.Hour, dtt_evento.a_dat_fechaHoraInicio_ff, Now)
                Dim int_minutos As Integer = DateDiff(DateInterval.Minute, dtt_evento.a_dat_fechaHoraInicio_ff, Now) - (int_dias * 24 * 60) - (int_horas * 60)
                Dim int_minutos2 As Integer = DateDiff(DateInterval.Minute, dtt_evento.a_dat_fechaHoraInicio_ff, Now) - (int_horas2 * 60)
                dat_duracion_hh = dat_duracion_hh.AddDays(int_dias)
                dat_duracion_hh = dat_duracion_hh.AddHours(int_horas)
                dat_duracion_hh = dat_duracion_hh.AddMinutes(int_minutos)

                fec_duracion_hh.FechaSeleccionada = dat_duracion_hh
                txt_duracion_dia.Text = int_dias
                fec_fechaHoraFin_ff.FechaSeleccionada = Nothing
                lbl_totalHoras.Text = "(" & CStr(int_horas2) & IIf(int_minutos2 > 0, "," & Math.Round(Double.Parse(CStr(int_minutos2 / 60)), 2).ToString.Replace("0,", ""), "") & " Hrs)"
            End If

            ' In both cases the status lookup and observations stay enabled and the status is
            ' required. The status date differs: it is editable while the event is open (end
            ' 1/1/1900) and locked once an end exists.
            If dtt_evento.a_dat_duracion_hh = #1/1/1900# Then
                bus_estatusEvento.a_bol_deshabilitar = False
                bus_estatusEvento.a_bln_obligatorio = True
                fec_estatusEvento_fh.a_bol_deshabilitar = False
                fec_estatusEvento_fh.a_bln_obligatorio = True
                txt_observacionesEstadoEvento.Enabled = True
            Else
                bus_estatusEvento.a_bol_deshabilitar = False
                bus_estatusEvento.a_bln_obligatorio = True
                fec_estatusEvento_fh.a_bol_deshabilitar = True
                fec_estatusEvento_fh.a_bln_obligatorio = True
                txt_observacionesEstadoEvento.Enabled = True
            End If

            ' An estimated date of 1/1/1900 or earlier counts as not set and leaves the field
            ' empty.
            If dtt_evento.a_dat_fechaHoraEstimada_fh > #1/1/1900# Then
                fec_fechaHoraEsperada_fh.FechaSeleccionada = dtt_evento.a_dat_fechaHoraEstimada_fh
            Else
                fec_fechaHoraEsperada_fh.FechaSeleccionada = Nothing
            End If
            txt_codigo.Text = dtt_evento.a_str_codigo
            tax_taxonomia.a_int_idObjeto = p_int_idRegistro
            ' An editable record that the user may edit goes into the nuevo state, which gives it
            ' the edit look and routes the save button to s_guardarFormulario. Otherwise it is
            ' shown read-only in consulta.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If

            ' Relaxes or enforces the required status and motive fields depending on whether the
            ' loaded equipment has a current rental.
            s_inicializarControlesEventoparaAlquiler((New samm_logica.doc_Alquiler).f_int_obtenerAlquilerActualEquipo(bus_equipo.ValorSeleccionado) > 0)
        End If
    End Sub

    'Toma los valores de los controles del formulario y guarda o actualiza un registro en la base de datos
    Public Sub s_guardarFormulario()
        ' The save runs its checks in order: open events, code uniqueness, date order, then the
        ' hour meter. Only after all of them does it write the event, its status history, taxonomy
        ' and trace. The first failing check sets a message and returns without writing.
        lbl_mensaje.Text = ""
        Dim p_int_idOtActual As Integer = 0
        Dim intIdEstatusEventoAnterior As Integer = 0
        ' Any open event returned for this equipment, other than the one being edited, blocks the
        ' save with the eventosAbiertos message.
        Dim dtt_eventos As Data.DataTable = Produccion.f_dtt_eventosAbiertosEquipoDistintoAActual(bus_equipo.ValorSeleccionado, samm_web.web.f_str_empresaActual, a_int_idRegistroSeleccionado)
        If dtt_eventos.Rows.Count > 0 Then
            lbl_mensaje.Text = Resources.res_mensajes.eventosAbiertos
            Exit Sub
        End If
        ' A code already used by another event blocks the save with codigoExiste.
        If samm_logica.Produccion.f_bol_tieneEventoResgitradoCodigo(txt_codigo.Text, a_int_idRegistroSeleccionado) = True Then
            lbl_mensaje.Text = Resources.res_mensajes.codigoExiste
            Exit Sub
        End If

        ' The save is accepted when the end is after the start and the status date is not after
        ' the end, or when the event is open (end equal to 1/1/1900 or an empty end text). For
        ' example, a start at 08:00 and an end at 07:00 on the same day falls to the
        ' fechaFinMayorInicio message.
        If (fec_fechaHoraFin_ff.FechaSeleccionada > fec_fechaHoraInicio_ff.FechaSeleccionada And fec_estatusEvento_fh.FechaSeleccionada <= fec_fechaHoraFin_ff.FechaSeleccionada) Or fec_fechaHoraFin_ff.FechaSeleccionada = New Date(1900, 1, 1) Or fec_fechaHoraFin_ff.Texto = "" Then
            Dim dtt_evento As New capadatos.samm_datos.dis_evento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            Dim str_return As String = ""
            lbl_mensajeHorometro.Text = ""
            dtt_evento.a_str_codigo = txt_codigo.Text
            dtt_evento.a_str_evento = txt_evento.Text
            dtt_evento.a_str_evento_codigo = txt_evento_codigo.Text

            ' Each date is rebuilt from its parts down to the minute, so any seconds in the
            ' controls are dropped before storing.
            Dim fecha As New Date(fec_fechaHoraInicio_ff.FechaSeleccionada.Year, fec_fechaHoraInicio_ff.FechaSeleccionada.Month, fec_fechaHoraInicio_ff.FechaSeleccionada.Day)
            fecha = fecha.AddHours(fec_fechaHoraInicio_ff.FechaSeleccionada.Hour)
            fecha = fecha.AddMinutes(fec_fechaHoraInicio_ff.FechaSeleccionada.Minute)
            dtt_evento.a_dat_fechaHoraInicio_ff = fecha
            ' A year of 1900 or below is replaced by 1900 while month, day, hour and minute are
            ' kept. An unset end with year 1 and time 00:00 is therefore stored as 1/1/1900 00:00,
            ' the open-event value that s_enlazar checks for. The estimated date is handled the
            ' same way.
            fecha = New Date(IIf(fec_fechaHoraFin_ff.FechaSeleccionada.Year > 1900, fec_fechaHoraFin_ff.FechaSeleccionada.Year, 1900), fec_fechaHoraFin_ff.FechaSeleccionada.Month, fec_fechaHoraFin_ff.FechaSeleccionada.Day)
            fecha = fecha.AddHours(fec_fechaHoraFin_ff.FechaSeleccionada.Hour)
            fecha = fecha.AddMinutes(fec_fechaHoraFin_ff.FechaSeleccionada.Minute)
            dtt_evento.a_dat_duracion_hh = fecha
            fecha = New Date(IIf(fec_fechaHoraEsperada_fh.FechaSeleccionada.Year > 1900, fec_fechaHoraEsperada_fh.FechaSeleccionada.Year, 1900), fec_fechaHoraEsperada_fh.FechaSeleccionada.Month, fec_fechaHoraEsperada_fh.FechaSeleccionada.Day)
            fecha = fecha.AddHours(fec_fechaHoraEsperada_fh.FechaSeleccionada.Hour)
            fecha = fecha.AddMinutes(fec_fechaHoraEsperada_fh.FechaSeleccionada.Minute)
            dtt_evento.a_dat_fechaHoraEstimada_fh = fecha

            ' No event type selected is stored as 0.
            If rbl_tipoEvento.SelectedValue.Equals("") Then
                dtt_evento.a_int_eventoTipo = 0
            Else
                dtt_evento.a_int_eventoTipo = rbl_tipoEvento.SelectedValue
            End If
            ' The old status is taken before it is overwritten, so that f_str_guardarEstatusEvento
            ' receives both the previous and the new status.
            intIdEstatusEventoAnterior = dtt_evento.a_int_id_estadoEvento
            dtt_evento.a_int_id_estadoEvento = bus_estatusEvento.ValorSeleccionado
            If bus_ot.ValorSeleccionado > 0 Then
                p_int_idOtActual = bus_ot.ValorSeleccionado
            End If
            ' A visible but empty hour meter stops the save with horometroInvalido in
            ' lbl_mensajeHorometro. That label also keeps imbGuardar_Click from refreshing the
            ' grid.
            If txt_horometro.Visible AndAlso txt_horometro.Text = "" Then
                lbl_mensajeHorometro.Text = Resources.res_mensajes.horometroInvalido
                Exit Sub
            End If
            ' The production flag is taken from the selected motive's a_bol_VaradaProduccion, not
            ' from the rbl_afectaProduccion list.
            dtt_evento.a_bol_afectaProduccion = New capadatos.samm_datos.dis_motivoEvento(bus_motivoEvento.ValorSeleccionado).a_bol_VaradaProduccion
            dtt_evento.a_str_notas = txt_notas.Texto
            ' A lookup at -1 stores Nothing, which is 0 for an Integer property.
            If bus_equipo.ValorSeleccionado <> -1 Then dtt_evento.a_int_id_equipo = bus_equipo.ValorSeleccionado Else dtt_evento.a_int_id_equipo = Nothing
            If bus_motivoEvento.ValorSeleccionado <> -1 Then dtt_evento.a_int_id_motivoEvento = bus_motivoEvento.ValorSeleccionado Else dtt_evento.a_int_id_motivoEvento = Nothing
            If bus_usuario.ValorSeleccionado <> -1 Then dtt_evento.a_int_id_usuario = bus_usuario.ValorSeleccionado Else dtt_evento.a_int_id_usuario = Nothing
            ' Nothing is written unless the hour meter passes Equipo's validation for this
            ' equipment at the start date.
            If f_bol_validarHorometro() Then
                ' Id 0 means insert, using the licence and current company. For a duplicate that
                ' inserted without error, intermediate-table rows are copied from
                ' a_int_idRegistroDuplicar to the new id.
                If a_int_idRegistroSeleccionado = 0 Then
                    str_return = dtt_evento.f_strInsertar(web.f_str_licencia(True), samm_web.web.f_str_empresaActual)
                    If str_return = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.duplicado Then
                        samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias(capadatos.samm_datos.dis_evento.str_tabla, a_int_idRegistroDuplicar, dtt_evento.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual(capadatos.samm_datos.dis_evento.str_tabla), samm_web.web.f_str_licencia(True))

                    End If
                Else
                    str_return = dtt_evento.f_strActualizar()
                End If
                ' Each later step runs only while str_return is still empty: status history first,
                ' then taxonomy (only while its row is visible), then the trace with the work
                ' order and the hour meter value, or 0 when the hour meter is hidden.
                If str_return = "" Then
                    str_return = samm_logica.Produccion.f_str_guardarEstatusEvento(dtt_evento.a_int_id, intIdEstatusEventoAnterior, dtt_evento.a_int_id_estadoEvento, fec_estatusEvento_fh.FechaSeleccionada, txt_observacionesEstadoEvento.Text, IIf(rbl_afectaCliente.SelectedValue.Equals("0") Or rbl_afectaCliente.SelectedValue.Equals(""), False, True), IIf(bus_sistema.ValorSeleccionado = -1, 0, bus_sistema.ValorSeleccionado), samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual, web.f_str_licencia(True))
                End If
                If str_return = "" And tr_taxonomia.Visible Then
                    str_return = (New samm_logica.Taxonomia()).f_str_guardarTaxonomia(tax_taxonomia.a_str_idRegistroSeleccionadoTaxonomia, capadatos.samm_datos.dis_evento.str_tabla, dtt_evento.a_int_id, samm_web.web.f_int_usuarioActual, web.f_str_licencia(True), samm_web.web.f_str_empresaActual)
                End If

                If str_return = "" Then
                    str_return = samm_logica.Produccion.f_str_crearTrazaEvento(dtt_evento, IIf(txt_horometro.Visible, txt_horometro.Text, 0), samm_web.web.f_int_usuarioActual, p_int_idOtActual, web.f_str_licencia(True), samm_web.web.f_str_empresaActual(capadatos.samm_datos.equ_trazabilidad.str_tabla))
                End If

                ' The first non-empty result is raised as an exception prefixed with errorGuardar,
                ' so the caller's grid refresh never runs.
                If str_return <> "" Then
                    Throw New Exception(Resources.res_mensajes.errorGuardar & str_return)
                End If

                ' After an insert the new id becomes the selection and the control states are
                ' rebuilt. Id-dependent wiring, such as the start-to-status link and work order
                ' reset, then switches to its stored-record behaviour.
                If a_int_idRegistroSeleccionado <> dtt_evento.a_int_id Then
                    a_int_idRegistroSeleccionado = dtt_evento.a_int_id
                    s_cambiarEstadoControles()
                End If

            Else
                ' The event is not written when Equipo rejects the reading; only the hour meter
                ' message is shown.
                lbl_mensajeHorometro.Text = Resources.res_mensajes.horometroInvalido
            End If
        Else
            lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaFinMayorInicio")
        End If
    End Sub

    'Devuelve una cadena con la sentencia where que consulta un cliente en la base de datos.
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition below be appended with a leading " and" whether or not
        ' earlier ones were added. With nothing filled in, all rows match.
        Dim str_filtro As String = "1=1"

        ' Text fields become "contains" LIKE conditions, with single quotes doubled so that typing
        ' it's searches for it''s inside the SQL literal.
        If txt_evento.Text <> "" Then
            str_filtro &= " and [evento] like '%" & txt_evento.Text.Replace("'", "''") & "%'"
        End If
        If txt_evento_codigo.Text <> "" Then
            str_filtro &= " and [evento_codigo] like '%" & txt_evento_codigo.Text.Replace("'", "''") & "%'"
        End If
        If txt_codigo.Text <> "" Then
            str_filtro &= " and [codigo] like '%" & txt_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' Each range uses the main control as the lower bound and its "_bus" twin as the upper
        ' bound. Dates are compared by day only, sent as dd/MM/yyyy and parsed with SQL Server's
        ' CONVERT style 103.
        If fec_fechaHoraInicio_ff.Texto <> "" Then
            str_filtro &= " and [fechaHoraInicio_ff] >= convert(smalldatetime, '" & Format(fec_fechaHoraInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaHoraInicio_ff_bus.Texto <> "" Then
            str_filtro &= " and [fechaHoraInicio_ff] <= convert(smalldatetime, '" & Format(fec_fechaHoraInicio_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaHoraFin_ff.Texto <> "" Then
            str_filtro &= " and [duracion_hh] >= convert(smalldatetime, '" & Format(fec_fechaHoraFin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaHoraFin_ff_bus.Texto <> "" Then
            str_filtro &= " and [duracion_hh] <= convert(smalldatetime, '" & Format(fec_fechaHoraFin_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        ' Hour meter bounds go through f_str_numeroFiltro so that the number reaches SQL with a
        ' dot decimal separator.
        If txt_horometro.Text <> "" Then
            str_filtro &= " and [horometro] >= " & f_str_numeroFiltro(txt_horometro.Text)
        End If
        If txt_horometro_bus.Text <> "" Then
            str_filtro &= " and [horometro] <= " & f_str_numeroFiltro(txt_horometro_bus.Text)
        End If
        If rbl_afectaProduccion.SelectedValue <> "" Then
            str_filtro &= " and [afectaProduccion] = " & rbl_afectaProduccion.SelectedValue
        End If
        If txt_notas.Texto <> "" Then
            str_filtro &= " and [notas] like '%" & txt_notas.Texto.Replace("'", "''") & "%'"
        End If
        ' Lookups add an equality only when something other than -1 is selected.
        If bus_equipo.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If
        If bus_motivoEvento.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_motivoEvento] =" & bus_motivoEvento.ValorSeleccionado
        End If
        If bus_usuario.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_usuario] =" & bus_usuario.ValorSeleccionado
        End If
        If fec_fechaHoraEsperada_fh.Texto <> "" Then
            str_filtro &= " and [fechaHoraEstimada_fh] >= convert(smalldatetime, '" & Format(fec_fechaHoraEsperada_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaHoraEsperada_fh_bus.Texto <> "" Then
            str_filtro &= " and [fechaHoraEstimada_fh] <= convert(smalldatetime, '" & Format(fec_fechaHoraEsperada_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        ' Both duration bounds are turned into minutes to compare with DATEDIFF on the stored
        ' start and end. Example: 2 in the days box and 03:30 in the hours control give 3*60 + 30
        ' + 2*24*60 = 3090 minutes.
        Dim int_duracion_hh As Integer = 0
        Dim int_duracion_hh_bus As Integer = 0
        If fec_duracion_hh.Texto <> "" Then
            int_duracion_hh = fec_duracion_hh.FechaSeleccionada.Hour * 60 + fec_duracion_hh.FechaSeleccionada.Minute
        Else
            int_duracion_hh = 0
        End If
        If txt_duracion_dia.Text <> "" Then
            int_duracion_hh += CInt(txt_duracion_dia.Text) * 24 * 60
        Else
            int_duracion_hh += 0
        End If

        If fec_duracion_hh_bus.Texto <> "" Then
            int_duracion_hh_bus = fec_duracion_hh_bus.FechaSeleccionada.Hour * 60 + fec_duracion_hh_bus.FechaSeleccionada.Minute
        Else
            int_duracion_hh_bus = 0
        End If
        If txt_duracion_dia_bus.Text <> "" Then
            int_duracion_hh_bus += CInt(txt_duracion_dia_bus.Text) * 24 * 60
        Else
            int_duracion_hh_bus += 0
        End If

        ' A bound of 0 minutes is treated as not given, so a duration filter only applies when it
        ' is positive.
        If int_duracion_hh > 0 Then
            str_filtro &= " and DATEDIFF(MINUTE ,fechaHoraInicio_ff, duracion_hh) >= " & int_duracion_hh
        End If
        If int_duracion_hh_bus > 0 Then
            str_filtro &= " and DATEDIFF(MINUTE ,fechaHoraInicio_ff, duracion_hh) <= " & int_duracion_hh_bus
        End If
        ' Radio lists add a condition only when an item is selected.
        If rbl_tipoEvento.SelectedValue <> Nothing And rbl_tipoEvento.SelectedValue <> "" Then
            str_filtro &= " and [eventoTipo] = " & rbl_tipoEvento.SelectedValue
        End If
        If rbl_afectaCliente.SelectedValue <> Nothing And rbl_afectaCliente.SelectedValue <> "" Then
            str_filtro &= " and [afectaCliente] = " & rbl_afectaCliente.SelectedValue
        End If

        If bus_estatusEvento.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_estadoEvento] =" & bus_estatusEvento.ValorSeleccionado
        End If


        Return str_filtro
    End Function

    'Convierte un número escrito por el usuario al formato numérico de la consulta
    Private Function f_str_numeroFiltro(ByVal p_str_numero As String) As String
        ' Parses with the user's culture and returns the invariant form, so "12,5" under a comma
        ' culture becomes "12.5". Text that does not parse is returned as the literal NULL.
        Dim dbl_numero As Double
        If Double.TryParse(p_str_numero, dbl_numero) Then
            Return dbl_numero.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    'Crea los mensajes emergentes de ayuda para cada campo del formulario.
    Private Sub establecerToolTipAyuda()
        ' Plain inputs show a help balloon on click or focus and hide it on blur or keypress.
        ' Composite controls get their text through TextoBocadillo or textoBocadillo instead. Help
        ' texts are placed inside single-quoted script arguments.
        txt_evento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_evento_evento & "')"
        txt_evento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_evento_evento & "')"
        txt_evento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_evento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_evento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_evento_evento_codigo & "')"
        txt_evento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_evento_evento_codigo & "')"
        txt_evento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_evento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        fec_fechaHoraInicio_ff.TextoBocadillo = Resources.res_campoAyuda.dis_evento_fechahorainicio_ff
        fec_fechaHoraFin_ff.TextoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaHoraFin")
        fec_duracion_hh.TextoBocadillo = Resources.res_campoAyuda.dis_evento_duracion_hh

        txt_horometro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_horometroactual & "')"
        txt_horometro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_horometroactual & "')"
        txt_horometro.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_horometro.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_afectaProduccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_evento_afectaproduccion & "')"
        rbl_afectaProduccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_evento_afectaproduccion & "')"
        ' While the pointer is over the radio list, document.onmousedown is removed so that
        ' clicking an option does not hide the balloon. Leaving the list restores
        ' ocultar_bocadillo.
        rbl_afectaProduccion.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_afectaProduccion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_notas.TextoBocadillo = Resources.res_campoAyuda.dis_evento_notas
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.dis_evento_id_equipo
        bus_motivoEvento.textoBocadillo = Resources.res_campoAyuda.dis_evento_id_motivoevento
        bus_usuario.textoBocadillo = Resources.res_campoAyuda.dis_evento_id_usuario
        fec_fechaHoraEsperada_fh.TextoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_fechahoraestimada_fh")

        fec_estatusEvento_fh.TextoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_id_estadoevento")
        txt_observacionesEstadoEvento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_observaciones") & "')"
        txt_observacionesEstadoEvento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_observaciones") & "')"
        txt_observacionesEstadoEvento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_observacionesEstadoEvento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_estatusEvento.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_id_estadoevento")

        rbl_afectaCliente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_afectacliente") & "')"
        rbl_afectaCliente.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_afectacliente") & "')"
        rbl_afectaCliente.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_afectaCliente.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_tipoEvento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_eventotipo") & "')"
        rbl_tipoEvento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_eventotipo") & "')"
        rbl_tipoEvento.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_tipoEvento.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_duracion_dia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_duracion_hh") & "')"
        txt_duracion_dia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_evento_duracion_hh") & "')"
        txt_duracion_dia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_duracion_dia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        tax_taxonomia.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "taxonomia")

    End Sub

    'Quita los mensajes emergentes de ayuda para cada campo del formulario
    Private Sub quitarToolTipAyuda()
        ' Only the click and focus triggers that show balloons are cleared. The blur, keypress and
        ' mouse handlers stay, and those only hide the balloon or toggle the mousedown hook.
        txt_evento.Attributes("onclick") = ""
        txt_evento.Attributes("onfocus") = ""
        txt_evento_codigo.Attributes("onclick") = ""
        txt_evento_codigo.Attributes("onfocus") = ""


        fec_fechaHoraInicio_ff.TextoBocadillo = ""
        fec_fechaHoraFin_ff.TextoBocadillo = ""
        fec_duracion_hh.TextoBocadillo = ""

        txt_horometro.Attributes("onclick") = ""
        txt_horometro.Attributes("onfocus") = ""

        rbl_afectaProduccion.Attributes("onclick") = ""
        rbl_afectaProduccion.Attributes("onfocus") = ""

        txt_notas.TextoBocadillo = ""
        bus_equipo.textoBocadillo = ""
        bus_motivoEvento.textoBocadillo = ""
        bus_usuario.textoBocadillo = ""
        fec_fechaHoraEsperada_fh.TextoBocadillo = ""
        fec_estatusEvento_fh.TextoBocadillo = ""
        txt_observacionesEstadoEvento.Attributes("onclick") = ""
        txt_observacionesEstadoEvento.Attributes("onfocus") = ""
        bus_estatusEvento.textoBocadillo = ""

        rbl_afectaCliente.Attributes("onclick") = ""
        rbl_tipoEvento.Attributes("onclick") = ""
        txt_duracion_dia.Attributes("onclick") = ""

        rbl_afectaCliente.Attributes("onfocus") = ""
        rbl_tipoEvento.Attributes("onfocus") = ""
        txt_duracion_dia.Attributes("onfocus") = ""

        tax_taxonomia.textoBocadillo = ""

    End Sub

    'Muestra los controles de búsqueda avanzada
    Private Sub s_mostrarControlesBusqueda()
        ' Shows the "_bus" twins that serve as upper bounds in f_str_obtenerFiltro, each between
        ' "desde" and "a" labels, plus the upper days box for duration.
        lbl_fechaHoraInicio_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaHoraInicio_ff_busA.Text = Resources.res_controles.a
        lbl_fechaHoraInicio_ff_busDesde.Visible = True
        lbl_fechaHoraInicio_ff_busA.Visible = True
        fec_fechaHoraInicio_ff_bus.Visible = True

        lbl_fechaHoraFin_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaHoraFin_ff_busA.Text = Resources.res_controles.a
        lbl_fechaHoraFin_ff_busDesde.Visible = True
        lbl_fechaHoraFin_ff_busA.Visible = True
        fec_fechaHoraFin_ff_bus.Visible = True

        lbl_duracion_hh_busDesde.Text = Resources.res_controles.desde
        lbl_duracion_hh_busA.Text = Resources.res_controles.a
        lbl_duracion_hh_busDesde.Visible = True
        lbl_duracion_hh_busA.Visible = True
        fec_duracion_hh_bus.Visible = True

        lbl_horometro_busDesde.Text = Resources.res_controles.desde
        lbl_horometro_busA.Text = Resources.res_controles.a
        lbl_horometro_busDesde.Visible = True
        lbl_horometro_busA.Visible = True
        txt_horometro_bus.Visible = True

        lbl_fechaHoraEsperada_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaHoraEsperada_fh_busA.Text = Resources.res_controles.a
        lbl_fechaHoraEsperada_fh_busDesde.Visible = True
        lbl_fechaHoraEsperada_fh_busA.Visible = True
        fec_fechaHoraEsperada_fh_bus.Visible = True

        txt_duracion_dia_bus.Visible = True
        lbl_duracion_dias_bus.Visible = True

    End Sub

    'Oculta los controles de búsqueda avanzada
    Private Sub s_ocultarControlesBusqueda()
        ' Hides every upper-bound twin so that view and edit modes show one value per field.
        lbl_fechaHoraInicio_ff_busDesde.Visible = False
        lbl_fechaHoraInicio_ff_busA.Visible = False
        fec_fechaHoraInicio_ff_bus.Visible = False

        lbl_fechaHoraFin_ff_busDesde.Visible = False
        lbl_fechaHoraFin_ff_busA.Visible = False
        fec_fechaHoraFin_ff_bus.Visible = False
        lbl_duracion_hh_busDesde.Visible = False
        lbl_duracion_hh_busA.Visible = False
        fec_duracion_hh_bus.Visible = False

        lbl_horometro_busDesde.Visible = False
        lbl_horometro_busA.Visible = False
        txt_horometro_bus.Visible = False

        lbl_fechaHoraEsperada_fh_busDesde.Visible = False
        lbl_fechaHoraEsperada_fh_busA.Visible = False
        fec_fechaHoraEsperada_fh_bus.Visible = False


        txt_duracion_dia_bus.Visible = False
        lbl_duracion_dias_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Runs when the user picks an equipment, and also from s_enlazar with Nothing arguments after
    ''' a stored record is loaded.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        ' Only a new, unsaved event reads the hour meter settings from the equipment through
        ' s_eventoEquipo.
        If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            s_eventoEquipo()
        End If
        ' The taxonomy control is told the equipment only for unsaved new or duplicate events with
        ' a real selection.
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_equipo.ValorSeleccionado > 0 AndAlso (a_enu_estadoFormulario = enu_estadoFormulario.duplicado Or a_enu_estadoFormulario = enu_estadoFormulario.nuevo) Then
            tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
        End If

        ' With an equipment chosen, the work order list is limited to that equipment's open
        ' orders. The equipment id is also passed as the "&equ=" parameter, which happens even
        ' when the id is -1.
        If bus_equipo.ValorSeleccionado > 0 Then
            bus_ot.a_str_filtros = "id_equipo=" & bus_equipo.ValorSeleccionado & "and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <>  'CAN'"
        Else
            bus_ot.a_str_filtros = "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <>  'CAN'"
        End If
        bus_ot.a_str_parametros = "&equ=" & bus_equipo.ValorSeleccionado

        bus_ot.CssClass = ""
        bus_ot.s_enlazar()
        ' The rental check decides whether status and motive are required, using the newly chosen
        ' equipment.
        s_inicializarControlesEventoparaAlquiler((New samm_logica.doc_Alquiler).f_int_obtenerAlquilerActualEquipo(bus_equipo.ValorSeleccionado) > 0)

        ' The hour meter is shown only when the equipment's catalogue entry is active and has
        ' manejaHorometro = 1.
        If (capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("active = 1 and manejaHorometro = 1 and id = (select [id_catalogo.equipo] from equ_equipo where id =  " & bus_equipo.ValorSeleccionado & ")",, " manejaHorometro ", samm_web.web.f_str_empresaActual).Rows.Count > 0) Then
            Dim equ_equipo As New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
            Dim str_modelo As String = equ_equipo.a_str_equipo_serial
            ' The equipment serial becomes the second argument of textoMotivo, so the client
            ' motive script can use it.
            bus_motivoEvento.a_str_onClientDropChange = "textoMotivo(" & bus_motivoEvento.a_str_clientID & ".value ,'" & str_modelo & "','" & bus_motivoEvento.a_str_clientID & "','" & txt_evento.ClientID & "')"
            ' The label shows the equipment's last reading date and current hour meter value next
            ' to the input.
            lbl_textoHorometro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ultimalectura_fh") & ": " & equ_equipo.a_dat_ultimaLectura_fh & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horometroactual") & ": " & equ_equipo.a_dbl_horometroActual
            lbl_horometro.Visible = "true"
            txt_horometro.Visible = "true"
        Else
            ' Otherwise the hour meter is hidden and cleared, so the save passes 0 to the
            ' validation and the trace.
            lbl_horometro.Visible = "false"
            txt_horometro.Visible = "false"
            lbl_textoHorometro.Text = ""
            txt_horometro.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Only in nuevo state, shows the hour meter when Equipo reports that the equipment's catalogue
    ''' uses one, and prefills it with the current reading. It also clears any earlier hour meter
    ''' message.
    ''' </summary>
    Public Sub s_eventoEquipo()
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            Dim dtt_equipo As New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
            If samm_logica.Equipo.f_bol_manejaHorometro(dtt_equipo.a_int_id_catalogo_equipo) Then
                txt_horometro.Visible = True
                lbl_horometro.Visible = True
                txt_horometro.Text = dtt_equipo.a_dbl_horometroActual
            Else
                txt_horometro.Visible = False
                lbl_horometro.Visible = False
            End If
            lbl_mensajeHorometro.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' A hidden hour meter is validated as 0. The message from Equipo is only tested for emptiness;
    ''' the caller shows its own horometroInvalido text.
    ''' </summary>
    Private Function f_bol_validarHorometro() As Boolean
        Dim str_mensaje As String = samm_logica.Equipo.f_str_horometroValido(IIf(txt_horometro.Visible, txt_horometro.Text, 0), bus_equipo.ValorSeleccionado, fec_fechaHoraInicio_ff.FechaSeleccionada)
        If str_mensaje = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A non-empty "e" query value opens the form as a new event for that equipment id and applies
    ''' its hour meter settings. The value is converted with CInt.
    ''' </summary>
    Public Sub s_parametrosURL()
        If Request.QueryString("e") <> "" Then
            a_enu_estadoFormulario = enu_estadoFormulario.nuevo
            Dim int_idEquipo As Integer = CInt(Request.QueryString("e"))
            bus_equipo.ValorSeleccionado = int_idEquipo
            s_eventoEquipo()
        End If
    End Sub
    ''' <summary>
    ''' Only in new or duplicate state: when the equipment has a current rental (True), status,
    ''' motive and status date stop being required and their labels lose the required style.
    ''' Otherwise they become required with the lblobligatorio class. The system label always stays
    ''' plain.
    ''' </summary>
    Private Sub s_inicializarControlesEventoparaAlquiler(ByVal p_bol As Boolean)
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.duplicado Then
            bus_estatusEvento.a_bln_obligatorio = Not p_bol
            bus_motivoEvento.a_bln_obligatorio = Not p_bol
            fec_estatusEvento_fh.a_bln_obligatorio = Not p_bol
            If p_bol Then
                lbl_estatusEvento.CssClass = "lbl"
                lbl_id_motivoEvento.CssClass = "lbl"
            Else
                lbl_estatusEvento.CssClass = "lblobligatorio"
                lbl_id_motivoEvento.CssClass = "lblobligatorio"

            End If
            lbl_sistema.CssClass = "lbl"
        End If
    End Sub
    'Establece propiedades de los controles del formulario cuando está en estado de edición.
    Private Sub s_controlesEdicion()
        ' Puts equipment, motive, status and taxonomy in the "form" validation group and makes
        ' them required, while the user lookup stays optional. Each lookup is then rebound.
        bus_equipo.a_str_grupoValidacion = "form"
        bus_equipo.a_bln_obligatorio = True
        bus_equipo.s_enlazar()

        bus_motivoEvento.a_str_grupoValidacion = "form"
        bus_motivoEvento.a_bln_obligatorio = True
        bus_motivoEvento.s_enlazar()

        bus_usuario.a_str_grupoValidacion = "form"
        bus_usuario.a_bln_obligatorio = False
        bus_usuario.s_enlazar()

        fec_fechaHoraInicio_ff.a_bln_obligatorio = True
        ' The status lookup is enabled for unsaved events; for a stored one it keeps the state
        ' s_enlazar gave it.
        If a_int_idRegistroSeleccionado = 0 Then
            bus_estatusEvento.a_bol_deshabilitar = False
        End If
        bus_estatusEvento.a_str_grupoValidacion = "form"
        bus_estatusEvento.a_bln_obligatorio = True
        fec_estatusEvento_fh.a_bln_obligatorio = True
        bus_estatusEvento.s_enlazar()

        tax_taxonomia.a_str_grupoValidacion = "form"
        tax_taxonomia.a_bln_obligatorio = True
        tax_taxonomia.s_enlazar()


        bus_sistema.s_enlazar()

        ' New or duplicate events start without a work order and reapply the rental rules for the
        ' current equipment.
        If a_enu_estadoFormulario = enu_estadoFormulario.duplicado Or a_int_idRegistroSeleccionado = 0 Then
            bus_ot.ValorSeleccionado = -1
            s_inicializarControlesEventoparaAlquiler((New samm_logica.doc_Alquiler).f_int_obtenerAlquilerActualEquipo(bus_equipo.ValorSeleccionado) > 0)
        End If
    End Sub

    'Quita las propiedades de edición del estado edición de los controles
    Private Sub s_quitarPropiedadesEdicion()
        ' Removes every required flag and disables the two radio validators, so that view and
        ' search modes never block a postback.
        bus_equipo.a_bln_obligatorio = False
        bus_sistema.a_bln_obligatorio = False
        bus_motivoEvento.a_bln_obligatorio = False
        bus_usuario.a_bln_obligatorio = False
        bus_estatusEvento.a_bln_obligatorio = False
        fec_fechaHoraInicio_ff.a_bln_obligatorio = False
        fec_estatusEvento_fh.a_bln_obligatorio = False
        rfv_afectaCliente.Enabled = False
        rfv_tipoEvento.Enabled = False
        tax_taxonomia.a_bln_obligatorio = False
    End Sub

    ''' <summary>
    ''' After a status is picked, focus moves to its observations. For a stored event the status
    ''' date is cleared so that the new status needs a date of its own.
    ''' </summary>
    Protected Sub bus_estatusEvento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_estatusEvento.seleccionar
        txt_observacionesEstadoEvento.Focus()
        If a_int_idRegistroSeleccionado > 0 Then
            fec_estatusEvento_fh.FechaSeleccionada = Nothing

        End If
    End Sub

End Class
End Namespace
