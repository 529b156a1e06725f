' Drives a web user control that edits, displays and searches one equipment record, switching
' styles and locked fields among new/edit, read-only query and filter modes held in
' a_enu_estadoFormulario. On first load Page_Load applies captions, URL presets and catalog-driven
' visibility, registers the serial callback script, then binds the record named by the id query
' value. Saving copies the controls into an equ_equipo entity, checks serial, dates and horometer,
' then inserts or updates it or registers a traceability movement before s_almacenarCMM sets its
' name. In filter mode the controls instead become a SQL condition for the grid.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports samm_logica
Imports capadatos

Namespace samm_componentes
Partial Class controles_seg_equ_equipo_N
    Inherits formularioASCX
    Implements System.Web.UI.ICallbackEventHandler


#Region "Atributos"

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; before anything is stored the lookup yields
    ''' Nothing, which converts to False.
    ''' </summary>
    Public Property m_bol_hayExistencias() As Boolean
        Get
            Return ViewState("m_bol_hayExistencias")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_hayExistencias") = value
        End Set
    End Property

    ''' <summary>
    ''' Set by s_enlazar from the record's uid. It is a plain field, so it only holds for the
    ''' request that loaded the record, where it decides whether lookups receive ids or display-only
    ''' auxiliary text.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    'ajax serial
    Private m_callbackResult As String


#End Region

#Region "Inicio"
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Appending the application version to the script URL makes the address change whenever
        ' the version does, so browsers fetch the new file instead of a cached one.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & Aplicacion.f_str_version())
        ' Everything below runs only on the first request; on postbacks control values come from
        ' view state and posted data.
        If Not IsPostBack Then
            s_inicializarControles()
            s_inicializarAjaxSerial()
            ' The record is bound after initialization so its stored values overwrite the defaults
            ' that s_inicializarControles set, such as catalog-based warranty hours and dates.
            ' CInt throws on a non-numeric id.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts by form mode. In new/edit mode it saves and, if the save reports success, raises
    ''' guardarRegistro for the parent grid. In filter mode it raises ActualizaGrilla carrying the
    ''' SQL condition from f_str_obtenerFiltro. In query mode the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            'crear
            If f_bln_guardarFormulario() Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            End If
        Else
            If a_enu_estadoFormulario = enu_estadoFormulario.filtro Then
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggling help swaps the client handlers that show the tbl_bocadillo bubble; the checkbox
    ''' state itself is the only flag.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Fires when a tercero is picked in its lookup, refilling contact, phone, address, the
    ''' sucursal list and zona from that tercero.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar

        s_autocompletarDesdeTercero()

    End Sub

    ''' <summary>
    ''' Sets captions from resources, numeric filters and client handlers. It then applies URL
    ''' presets before the catalog-dependent steps, because the bod preset selects the catalog that
    ''' s_pedirHorometro and s_catalogoEquipo read. s_ocultarSeleccionados runs last because its
    ''' warranty-hours check looks at lbl_horasGarantia.Visible as s_catalogoEquipo left it.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_id_centroCosto.Text = Resources.res_metadata.equ_equipo_id_centroCosto
        lbl_equipo.Text = Resources.res_metadata.equ_equipo_equipo
        lbl_equipo_codigo.Text = Resources.res_metadata.equ_equipo_equipo_codigo
        lbl_id_catalogo_equipo.Text = Resources.res_metadata.equ_equipo_id_catalogo_equipo
        lbl_id_sistema.Text = Resources.res_metadata.equ_equipo_id_sistema
        lbl_id_sucursal.Text = Resources.res_metadata.equ_equipo_id_sucursal
        lbl_id_zona.Text = Resources.res_metadata.equ_equipo_id_zona
        lbl_id_versionEquipo.Text = Resources.res_metadata.equ_equipo_id_versionequipo
        lbl_id_tercero_comprador.Text = Resources.res_metadata.equ_equipo_id_tercero_comprador
        lbl_id_tercero.Text = Resources.res_metadata.equ_equipo_id_tercero
        lbl_id_estadoEquipo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_estadoequipo")
        lbl_equipo_serial.Text = Resources.res_metadata.equ_equipo_equipo_serial
        lbl_nombreContacto.Text = Resources.res_metadata.equ_equipo_nombrecontacto
        lbl_telefonoContacto.Text = Resources.res_metadata.equ_equipo_telefonocontacto
        lbl_ubicacion.Text = Resources.res_metadata.equ_equipo_ubicacion
        lbl_observaciones.Text = Resources.res_metadata.equ_equipo_observaciones
        lbl_fechaPuestaMarcha_fh.Text = Resources.res_metadata.equ_equipo_fechapuestamarcha_fh
        lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff
        lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff
        lbl_horasGarantia.Text = Resources.res_metadata.equ_equipo_horasgarantia
        ' The filter's extra valid characters become the culture's currency decimal separator.
        ' When that separator is a comma, the box also gets the pulsaNumero keypress handler from
        ' the client script. The same pattern repeats for the other numeric boxes.
        ftb_horasGarantia.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horasGarantia.ValidChars = "," Then
            txt_horasGarantia.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_ultimaLectura_fh.Text = Resources.res_metadata.equ_equipo_ultimalectura_fh
        lbl_horometroActual.Text = Resources.res_metadata.equ_equipo_horometroactual
        ftb_horometroActual.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometroActual.ValidChars = "," Then
            txt_horometroActual.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_promedioHoras.Text = Resources.res_metadata.equ_equipo_promediohoras
        ftb_promedioHoras.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_promedioHoras.ValidChars = "," Then
            txt_promedioHoras.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_fechaImportacion_ff.Text = Resources.res_metadata.equ_equipo_fechaimportacion_ff
        lbl_garantiaCancelada.Text = Resources.res_metadata.equ_equipo_garantiacancelada

        'btiSerieNumero Series por equipo
        btiSerieNumero.OnClientClick = "callServerSerial();return false;"

        'txt_observaciones especial
        txt_observaciones.a_int_maxLength = samm_datos.columnas.f_int_tamanoColumna("equ_equipo", "observaciones")
        ' The length limit comes from the size of the observaciones column in equ_equipo, and the
        ' validation group ties the box to the form's validators in the form group.
        txt_observaciones.a_str_grupoValidacion = "form"

        lbl_costo.Text = Resources.res_metadata.equ_equipo_costo
        ftb_costo.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        lbl_id_tercero_servicio.Text = Resources.res_metadata.equ_equipo_id_tercero_servicio
        lbl_id_equipo.Text = Resources.res_metadata.equ_equipo_equipo_padre

        ' a_bol_postBack is switched on for the tercero lookup, whose seleccionar event is handled
        ' by bus_tercero_seleccionar.
        bus_tercero.a_bol_postBack = True

        s_parametrosURL()
        s_pedirHorometro()
        s_catalogoEquipo()

        chk_personalizarCMM.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "autoGenCMM")
        ' The client handler receives the client IDs of the checkbox, the name box and the hidden
        ' name field, plus the checkbox caption, as quoted string arguments.
        chk_personalizarCMM.Attributes("onclick") = "javascript:f_deshabilitartxt('" & chk_personalizarCMM.ClientID & "','" & txt_equipo.ClientID & "','" & chk_personalizarCMM.Text & "','" & hid_nombre.ClientID & "');"
        ' While the auto-name option is checked, the name box shows the caption text in place of a
        ' real name; s_almacenarCMM later stores the generated name when the record is saved.
        If chk_personalizarCMM.Checked Then
            txt_equipo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "autoGenCMM")
        End If

        s_ocultarSeleccionados()

    End Sub

    ''' <summary>
    ''' After the base class handles common state, each mode assigns its own CSS suffix: _blo for
    ''' query, _bus for filter and no suffix for new/edit. Only the new/edit branch makes the serial
    ''' button and the auto-name checkbox visible.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Query mode hides the range controls, styles every field with the _blo classes, hides the
        ' serial button and the auto-name checkbox, and leaves the state lookup enabled.
        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            txt_equipo.CssClass = "txt_formulario_blo"
            txt_equipo_codigo.CssClass = "txt_formulario_blo"
            bus_catalogo_equipo.CssClass = "_blo"
            bus_sistema.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            bus_versionEquipo.CssClass = "_blo"
            bus_tercero_comprador.CssClass = "_blo"
            bus_tercero.CssClass = "_blo"
            bus_estadoEquipo.CssClass = "_blo"
            bus_centroCosto.CssClass = "_blo"
            txt_equipo_serial.CssClass = "txt_formulario_blo"
            txt_nombreContacto.CssClass = "txt_formulario_blo"
            txt_telefonoContacto.CssClass = "txt_formulario_blo"
            txt_ubicacion.CssClass = "txt_formulario_blo"
            txt_observaciones.CssClass = "txt_formulario_blo"
            fec_fechaPuestaMarcha_fh.CssClass = "txt_fecha_blo"
            fec_fechaPuestaMarcha_fh.CssClassHora = "txt_hora_blo"
            fec_vencimientoGarantiaFabrica_ff.CssClass = "txt_fecha_blo"
            fec_vencimientoGarantiaFabrica_ff.CssClassHora = "txt_hora_blo"
            fec_vencimientoGarantiaDistribuidor_ff.CssClass = "txt_fecha_blo"
            fec_vencimientoGarantiaDistribuidor_ff.CssClassHora = "txt_hora_blo"
            txt_horasGarantia.CssClass = "txt_numero_blo"
            fec_ultimaLectura_fh.CssClass = "txt_fecha_blo"
            fec_ultimaLectura_fh.CssClassHora = "txt_hora_blo"
            txt_horometroActual.CssClass = "txt_numero_blo"
            txt_promedioHoras.CssClass = "txt_numero_blo"

            'seriales del equipo
            btiSerieNumero.Visible = False
            bus_equipo.CssClass = "_blo"
            chk_personalizarCMM.Visible = False

            'consulta
            bus_estadoEquipo.a_bol_deshabilitar = False

        End If

        ' Filter mode first clears every control so that values from a loaded record do not become
        ' search conditions. It then reveals the upper-bound range controls that
        ' f_str_obtenerFiltro reads.
        If a_enu_estadoFormulario = enu_estadoFormulario.filtro Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_equipo.CssClass = "txt_formulario_bus"
            txt_equipo_codigo.CssClass = "txt_formulario_bus"
            bus_catalogo_equipo.CssClass = "_bus"
            bus_sistema.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            bus_versionEquipo.CssClass = "_bus"
            bus_tercero_comprador.CssClass = "_bus"
            bus_tercero.CssClass = "_bus"
            bus_estadoEquipo.CssClass = "_bus"
            bus_centroCosto.CssClass = "_bus"
            txt_equipo_serial.CssClass = "txt_formulario_bus"
            txt_nombreContacto.CssClass = "txt_formulario_bus"
            txt_telefonoContacto.CssClass = "txt_formulario_bus"
            txt_ubicacion.CssClass = "txt_formulario_bus"
            txt_observaciones.CssClass = "txt_formulario_bus"
            fec_fechaPuestaMarcha_fh.CssClass = "txt_fecha_bus"
            fec_fechaPuestaMarcha_fh.CssClassHora = "txt_hora_bus"
            fec_vencimientoGarantiaFabrica_ff.CssClass = "txt_fecha_bus"
            fec_vencimientoGarantiaFabrica_ff.CssClassHora = "txt_hora_bus"
            fec_vencimientoGarantiaDistribuidor_ff.CssClass = "txt_fecha_bus"
            fec_vencimientoGarantiaDistribuidor_ff.CssClassHora = "txt_hora_bus"
            txt_horasGarantia.CssClass = "txt_numero_bus"
            fec_ultimaLectura_fh.CssClass = "txt_fecha_bus"
            fec_ultimaLectura_fh.CssClassHora = "txt_hora_bus"
            txt_horometroActual.CssClass = "txt_numero_bus"
            txt_promedioHoras.CssClass = "txt_numero_bus"

            'seriales del equipo
            btiSerieNumero.Visible = False
            bus_equipo.CssClass = "_bus"
            chk_personalizarCMM.Visible = False

            'filtro
            bus_estadoEquipo.a_bol_deshabilitar = False
            ' In filter mode the cost box accepts the culture's decimal separator, whereas
            ' new/edit mode takes its characters from Aplicacion.f_str_validarCaracteres.
            ftb_costo.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            s_ocultarControlesBusqueda()

            ' With an existing record (id above 0) the state lookup is locked; only a new record
            ' lets the user choose the initial state.
            If a_int_idRegistroSeleccionado > 0 Then
                bus_estadoEquipo.a_bol_deshabilitar = True
            Else
                bus_estadoEquipo.a_bol_deshabilitar = False
            End If

            txt_equipo.CssClass = "txt_formulario"
            txt_equipo_codigo.CssClass = "txt_formulario"
            bus_catalogo_equipo.CssClass = ""
            bus_sistema.CssClass = ""
            bus_sucursal.CssClass = ""
            bus_zona.CssClass = ""
            bus_versionEquipo.CssClass = ""
            bus_tercero_comprador.CssClass = ""
            bus_tercero.CssClass = ""
            bus_estadoEquipo.CssClass = ""
            bus_centroCosto.CssClass = ""
            txt_equipo_serial.CssClass = "txt_formulario"
            txt_nombreContacto.CssClass = "txt_formulario"
            txt_telefonoContacto.CssClass = "txt_formulario"
            txt_ubicacion.CssClass = "txt_formulario"
            txt_observaciones.CssClass = "txt_formulario"
            fec_fechaPuestaMarcha_fh.CssClass = "txt_fecha"
            fec_fechaPuestaMarcha_fh.CssClassHora = "txt_hora"
            fec_vencimientoGarantiaFabrica_ff.CssClass = "txt_fecha"
            fec_vencimientoGarantiaFabrica_ff.CssClassHora = "txt_hora"
            fec_vencimientoGarantiaDistribuidor_ff.CssClass = "txt_fecha"
            fec_vencimientoGarantiaDistribuidor_ff.CssClassHora = "txt_hora"
            txt_horasGarantia.CssClass = "txt_numero"
            fec_ultimaLectura_fh.CssClass = "txt_fecha"
            fec_ultimaLectura_fh.CssClassHora = "txt_hora"
            txt_horometroActual.CssClass = "txt_numero"
            txt_promedioHoras.CssClass = "txt_numero"

            'seriales del equipo
            btiSerieNumero.Visible = True
            bus_equipo.CssClass = ""

            'nuevo
            If a_int_idRegistroSeleccionado < 1 Then
                ' Tercero and sucursal are unlocked here only for new records; for stored ones
                ' s_enlazar decides, based on f_str_equipoAptoMontar.
                bus_tercero.a_bol_deshabilitar = False
                bus_sucursal.a_bol_deshabilitar = False
            End If

            chk_personalizarCMM.Visible = True
            ' Auto-naming defaults to on only when no record is selected (id 0); editing a stored
            ' record starts with its typed name.
            If a_int_idRegistroSeleccionado = 0 Then
                chk_personalizarCMM.Checked = True
            Else
                chk_personalizarCMM.Checked = False
            End If

            If chk_personalizarCMM.Checked Then
                txt_equipo.Enabled = False
                ' hid_nombre holds the stored or generated name. When it is empty, as on a fresh
                ' form, the disabled box shows the checkbox caption; otherwise the box is blanked.
                If hid_nombre.Value = "" Then
                    txt_equipo.Text = chk_personalizarCMM.Text
                Else
                    txt_equipo.Text = ""
                End If
            End If

            ftb_costo.ValidChars = Aplicacion.f_str_validarCaracteres()

        End If

        ' Runs after every mode branch so that the keypress handler matches whichever character
        ' set the cost filter ended up with.
        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

    End Sub

    ''' <summary>
    ''' Date pickers are reset to Date.MinValue, the value that other methods here treat as no date.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_equipo.Text = ""
        txt_equipo_codigo.Text = ""
        bus_catalogo_equipo.s_limpiar()
        bus_sistema.s_limpiar()
        bus_sucursal.s_limpiar()
        bus_zona.s_limpiar()
        bus_versionEquipo.s_limpiar()
        bus_tercero_comprador.s_limpiar()
        bus_tercero.s_limpiar()
        bus_estadoEquipo.s_limpiar()
        bus_centroCosto.s_limpiar()
        txt_equipo_serial.Text = ""
        txt_nombreContacto.Text = ""
        txt_telefonoContacto.Text = ""
        txt_ubicacion.Texto = ""
        txt_observaciones.Texto = ""
        fec_fechaPuestaMarcha_fh.FechaSeleccionada = Date.MinValue
        fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada = Date.MinValue
        fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada = Date.MinValue
        txt_horasGarantia.Text = ""
        fec_ultimaLectura_fh.FechaSeleccionada = Date.MinValue
        txt_horometroActual.Text = ""
        txt_promedioHoras.Text = ""

        'sseriales del equipo
        bus_equipo.s_limpiar()


        ' Captions are restored because s_garantias may have appended the catalog's warranty
        ' months, such as " (+12)".
        lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff
        lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff

        lbl_mensaje.Text = ""
        txt_equipo_serial.Attributes("onchange") = ""
        ' Clearing hid_nombre makes the next new/edit setup show the auto-name caption again.
        hid_nombre.Value = ""

    End Sub
#End Region


#Region "Header"
    ''' <summary>
    ''' Establece el foco en el primer campoTexto del control
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_equipo.ClientID)
    End Sub

#End Region

#Region "Datos"


    ''' <summary>
    ''' Loads equipment p_int_idRegistro into the controls. For ids of 0 or less, only the message
    ''' label is cleared and the defaults stay in place. It records the id and uid on the form, then
    ''' picks edit or query mode from editability and the caller's create and edit rights.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim l_obj_equ_equipo As capadatos.samm_datos.equ_equipo
        If p_int_idRegistro > 0 Then
            l_obj_equ_equipo = New capadatos.samm_datos.equ_equipo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_obj_equ_equipo.f_str_getUid
            ' Editability is decided from the record's uid by Aplicacion.f_bol_registroEditable,
            ' and a non-editable record loads its auxiliary display texts. Every lookup below
            ' follows the same split: editable records get the id in ValorSeleccionado with empty
            ' text, and read-only ones get only the _aux text.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(l_obj_equ_equipo.f_str_getUid, "equ_equipo")
            If Not m_bol_registroEditable Then
                l_obj_equ_equipo.f_str_enlazarAuxiliares()
            End If

            txt_equipo.Text = l_obj_equ_equipo.a_str_equipo
            ' The stored name is copied to hid_nombre so that the auto-name setup in
            ' s_cambiarEstadoControles knows the record already has a name.
            hid_nombre.Value = l_obj_equ_equipo.a_str_equipo
            txt_equipo_codigo.Text = l_obj_equ_equipo.a_str_equipo_codigo

            If m_bol_registroEditable Then
                bus_catalogo_equipo.ValorSeleccionado = l_obj_equ_equipo.a_int_id_catalogo_equipo
                ' Re-applies catalog-driven visibility and version filters for the loaded catalog.
                ' Because the record id is already set, s_garantias is skipped, and the warranty
                ' hours written there are overwritten by the stored value further down.
                s_catalogoEquipo()
                bus_catalogo_equipo.a_str_texto = ""
            Else
                bus_catalogo_equipo.a_str_texto = l_obj_equ_equipo.a_str_catalogo_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_equipo.ValorSeleccionado = l_obj_equ_equipo.a_int_id_equipo
                bus_equipo.a_str_texto = ""
            Else
                bus_equipo.a_str_texto = l_obj_equ_equipo.a_str_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_sistema.ValorSeleccionado = l_obj_equ_equipo.a_int_id_sistema
                bus_sistema.a_str_texto = ""
            Else
                bus_sistema.a_str_texto = l_obj_equ_equipo.a_str_sistema_aux
            End If

            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = l_obj_equ_equipo.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
            Else
                bus_sucursal.a_str_texto = l_obj_equ_equipo.a_str_sucursal_aux
            End If

            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = l_obj_equ_equipo.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = l_obj_equ_equipo.a_str_zona_aux
            End If

            If m_bol_registroEditable Then
                bus_versionEquipo.ValorSeleccionado = l_obj_equ_equipo.a_int_id_versionEquipo
                bus_versionEquipo.a_str_texto = ""
            Else
                bus_versionEquipo.a_str_texto = l_obj_equ_equipo.a_str_versionEquipo_aux
            End If

            If m_bol_registroEditable Then
                bus_tercero_comprador.ValorSeleccionado = l_obj_equ_equipo.a_int_id_tercero_comprador
                bus_tercero_comprador.a_str_texto = ""
            Else
                bus_tercero_comprador.a_str_texto = l_obj_equ_equipo.a_str_tercero_comprador_aux
            End If


            If m_bol_registroEditable Then
                bus_estadoEquipo.ValorSeleccionado = l_obj_equ_equipo.a_int_id_estadoEquipo
                bus_estadoEquipo.a_str_texto = ""
            Else
                bus_estadoEquipo.a_str_texto = l_obj_equ_equipo.a_str_estadoEquipo_aux
            End If

            If m_bol_registroEditable Then
                bus_centroCosto.ValorSeleccionado = l_obj_equ_equipo.a_int_id_centroCosto
                bus_centroCosto.a_str_texto = ""
            Else
                bus_centroCosto.a_str_texto = l_obj_equ_equipo.a_str_centroCosto_aux
            End If

            If m_bol_registroEditable Then
                bus_tercero.ValorSeleccionado = l_obj_equ_equipo.a_int_id_tercero
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = l_obj_equ_equipo.a_str_tercero_aux
            End If

            txt_equipo_serial.Text = l_obj_equ_equipo.a_str_equipo_serial
            ' Queues the client setserial call for the serial box once the loaded value is in
            ' place.
            setSerial()
            txt_nombreContacto.Text = l_obj_equ_equipo.a_str_nombreContacto
            txt_telefonoContacto.Text = l_obj_equ_equipo.a_str_telefonoContacto
            txt_ubicacion.Texto = l_obj_equ_equipo.a_str_ubicacion
            txt_observaciones.Texto = l_obj_equ_equipo.a_str_observaciones
            fec_fechaPuestaMarcha_fh.FechaSeleccionada = l_obj_equ_equipo.a_dat_fechaPuestaMarcha_fh
            fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada = l_obj_equ_equipo.a_dat_vencimientoGarantiaFabrica_ff
            fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada = l_obj_equ_equipo.a_dat_vencimientoGarantiaDistribuidor_ff
            ' The fixed-point format uses the current culture's decimal digits and separator, so
            ' 1234.5 shows as 1234.50 under an English culture and as 1234,50 under a culture that
            ' uses a comma.
            txt_horasGarantia.Text = String.Format("{0:F}", l_obj_equ_equipo.a_dbl_horasGarantia)
            fec_ultimaLectura_fh.FechaSeleccionada = l_obj_equ_equipo.a_dat_ultimaLectura_fh
            txt_horometroActual.Text = String.Format("{0:F}", l_obj_equ_equipo.a_dbl_horometroActual)
            txt_promedioHoras.Text = String.Format("{0:F}", l_obj_equ_equipo.a_dbl_promedioHoras)
            fec_fechaImportacion_ff.FechaSeleccionada = l_obj_equ_equipo.a_dat_fechaImportacion_ff
            txt_garantiaCancelada.Text = l_obj_equ_equipo.a_str_garantiaCancelada

            ' Because it runs after the catalog is set, this leaves the horometer fields visible
            ' only if Equipo.f_bol_manejaHorometro reports that the loaded catalog uses one.
            s_pedirHorometro()

            ' An editable record opens in new/edit mode when the user has create rights for id 0
            ' or edit rights for a stored id. Anything else, including every non-editable record,
            ' opens read-only in query mode.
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

            ' A state of Nuevo, or no state at all, leaves sucursal and tercero editable. Any
            ' other state returned by f_str_equipoAptoMontar locks both lookups on the form.
            Dim l_str_estado As String = Equipo.f_str_equipoAptoMontar(l_obj_equ_equipo.a_int_id, samm_web.web.f_str_empresaActual("equ_equipo"))
            If l_str_estado = enu_estadoEquipo.Nuevo.ToString() Or l_str_estado = "" Then
                bus_sucursal.a_bol_deshabilitar = False
                bus_tercero.a_bol_deshabilitar = False
            Else
                bus_sucursal.a_bol_deshabilitar = True
                bus_tercero.a_bol_deshabilitar = True
            End If


        End If
        lbl_mensaje.Text = ""
        Return

    End Sub


#End Region

#Region "Guardado"
    ''' <summary>
    ''' Copies the controls into an equ_equipo entity, validates it, persists it and then queues the
    ''' script that closes the window. Validation failures set lbl_mensaje and return False before
    ''' anything is written, while a non-empty error from persistence throws instead.
    ''' </summary>
    Private Function f_bln_guardarFormulario() As Boolean
        ' The id is read from the query string on every save; an absent id converts to 0, which
        ' makes the branch below build a new entity.
        a_int_idRegistroSeleccionado = Request.QueryString("id")

        Dim l_obj_equ_equipo As capadatos.samm_datos.equ_equipo
        If a_int_idRegistroSeleccionado > 0 Then
            l_obj_equ_equipo = New capadatos.samm_datos.equ_equipo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Else
            l_obj_equ_equipo = New capadatos.samm_datos.equ_equipo(samm_web.web.f_int_usuarioActual)
        End If

        Dim l_str_result As String = ""
        Dim l_bol_actualizarLeo As Boolean = False
        ' l_bol_actualizarCMM switches persistence from a plain insert or update to a traceability
        ' movement, and is set when the sucursal, the tercero or the horometer changes.
        ' l_bol_actualizarLeo must become True for anything to be saved at all.
        Dim l_bol_actualizarCMM As Boolean = False

        l_obj_equ_equipo.a_str_equipo_codigo = txt_equipo_codigo.Text
        ' -1 is the lookups' no-selection value; in that case the entity keeps what it loaded, or
        ' its defaults for a new record.
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_catalogo_equipo = bus_catalogo_equipo.ValorSeleccionado
        End If
        If bus_sistema.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_sistema = bus_sistema.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            ' Comparing against the loaded value before overwriting it is what detects a change of
            ' sucursal; the tercero block below works the same way.
            If bus_sucursal.ValorSeleccionado <> l_obj_equ_equipo.a_int_id_sucursal Then
                l_bol_actualizarCMM = True
            End If
            l_obj_equ_equipo.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If


        If bus_equipo.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_equipo = bus_equipo.ValorSeleccionado
        End If

        If bus_zona.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        If bus_versionEquipo.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_versionEquipo = bus_versionEquipo.ValorSeleccionado
        End If
        If bus_tercero_comprador.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_tercero_comprador = bus_tercero_comprador.ValorSeleccionado
        End If
        If bus_estadoEquipo.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_estadoEquipo = bus_estadoEquipo.ValorSeleccionado
        End If
        If bus_centroCosto.ValorSeleccionado <> -1 Then
            l_obj_equ_equipo.a_int_id_centroCosto = bus_centroCosto.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado <> -1 Then
            If bus_tercero.ValorSeleccionado <> l_obj_equ_equipo.a_int_id_tercero Then
                l_bol_actualizarCMM = True
            End If
            l_obj_equ_equipo.a_int_id_tercero = bus_tercero.ValorSeleccionado
        End If

        Dim l_str_resultado As String
        ' The service tercero is checked by Tercero.f_str_validarContacto. A non-empty result is
        ' appended to the message but does not stop the save.
        If bus_tercero_servicio.ValorSeleccionado > 0 Then
            l_obj_equ_equipo.a_int_id_tercero_servicio = bus_tercero_servicio.ValorSeleccionado
            l_str_resultado = Tercero.f_str_validarContacto(l_obj_equ_equipo.a_int_id_tercero_servicio, samm_web.web.f_str_empresaActual("ter_contacto"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual)
            If l_str_resultado <> "" Then
                Me.lbl_mensaje.Text += "<br/>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "nuevoUsuario") & ": " & l_str_resultado
            End If
        End If

        ' An empty string from f_str_validarSerial means the serial is accepted for this id and
        ' company. Any other text is shown after the serialNoValido message, and the save stops.
        Dim l_str_validar As String = equipo.f_str_validarSerial(a_int_idRegistroSeleccionado, txt_equipo_serial.Text, website.samm_web.web.f_str_empresaActual("equ_equipo"))
        If l_str_validar = "" Then
            l_obj_equ_equipo.a_str_equipo_serial = txt_equipo_serial.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.serialNoValido & ": " & l_str_validar
            Return False
        End If

        l_obj_equ_equipo.a_str_nombreContacto = txt_nombreContacto.Text
        l_obj_equ_equipo.a_str_telefonoContacto = txt_telefonoContacto.Text
        l_obj_equ_equipo.a_str_ubicacion = txt_ubicacion.Texto
        l_obj_equ_equipo.a_str_observaciones = txt_observaciones.Texto
        ' Empty pickers hold Date.MinValue, which never exceeds Now, so only filled dates in the
        ' future reject the save.
        If (fec_fechaPuestaMarcha_fh.FechaSeleccionada > Now()) Or (fec_ultimaLectura_fh.FechaSeleccionada > Now()) Then
            lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechasFuturas")
            lbl_mensaje.Visible = True
            Return False
        Else

            ' An unset last-reading date is replaced in the picker with the current time, which
            ' the horometer checks below then use. The entity's date is written later only if the
            ' reading is accepted.
            If fec_ultimaLectura_fh.ToString = "" Or fec_ultimaLectura_fh.FechaSeleccionada = Date.MinValue Then
                fec_ultimaLectura_fh.FechaSeleccionada = Date.Now
            Else
                'validar que la ultima lectura no se menor a la fecha de puesta de marcha
                If fec_ultimaLectura_fh.Visible = True Then
                    l_obj_equ_equipo.a_dat_ultimaLectura_fh = fec_ultimaLectura_fh.FechaSeleccionada
                    ' This check runs only when the reading fields are shown; a reading dated
                    ' before the start-up date stops the save with the FechaUltimaMenor message.
                    If fec_ultimaLectura_fh.FechaSeleccionada < fec_fechaPuestaMarcha_fh.FechaSeleccionada Then
                        lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "FechaUltimaMenor")
                        lbl_mensaje.Visible = True
                        Return False
                    End If
                End If

            End If
            ' Dates are copied only when their picker has text, so an empty picker leaves the
            ' entity's previous value.
            If fec_fechaPuestaMarcha_fh.Texto <> "" Then
                l_obj_equ_equipo.a_dat_fechaPuestaMarcha_fh = fec_fechaPuestaMarcha_fh.FechaSeleccionada
            End If
            If fec_vencimientoGarantiaFabrica_ff.Texto <> "" Then
                l_obj_equ_equipo.a_dat_vencimientoGarantiaFabrica_ff = fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada
            End If
            If fec_vencimientoGarantiaDistribuidor_ff.Texto <> "" Then
                l_obj_equ_equipo.a_dat_vencimientoGarantiaDistribuidor_ff = fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada
            End If
            If txt_horasGarantia.Text <> "" Then
                ' CDbl parses with the current culture, which matches the separator the numeric
                ' filters allow; blank boxes store 0.
                l_obj_equ_equipo.a_dbl_horasGarantia = CDbl(txt_horasGarantia.Text)
            Else
                l_obj_equ_equipo.a_dbl_horasGarantia = 0
            End If
            Dim l_str_horometro = ""
            If txt_horometroActual.Text <> "" Then
                ' Here the date counts as unset when it equals the 1900 default or Nothing, which
                ' is a different test from the MinValue check above.
                If fec_ultimaLectura_fh.FechaSeleccionada = #1/1/1900# Or fec_ultimaLectura_fh.FechaSeleccionada = Nothing Then
                    fec_ultimaLectura_fh.FechaSeleccionada = Date.Now
                End If
                'se valida la entrada del horómetro, si es menor que el anterior y la fecha de última lectura, es mayor que la actual, se toma el horómetro actual del equipo. Si el horómetro ingresado es menor que el anterior se toma el último horómetro
                l_str_horometro = equipo.f_str_horometroValido(CDbl(txt_horometroActual.Text), l_obj_equ_equipo.a_int_id, fec_ultimaLectura_fh.FechaSeleccionada)
                ' An empty result marks the reading as valid. Only then, and only if the value
                ' differs from the stored horometer, does the save go through a traceability
                ' movement.
                If l_str_horometro = "" Then
                    l_bol_actualizarLeo = True
                    If CDbl(txt_horometroActual.Text) <> l_obj_equ_equipo.a_dbl_horometroActual Then
                        l_bol_actualizarCMM = True
                    End If
                End If
            Else 'si el horometro no viene información
                'se valida la fecha de última lectura, si es mayor que la actual, se deja la del equipo
                l_str_horometro = equipo.f_str_horometroValido(0, l_obj_equ_equipo.a_int_id, fec_ultimaLectura_fh.FechaSeleccionada)
                ' With no reading typed, 0 is checked together with the date, so the date alone
                ' can still validate the save.
                If l_str_horometro = "" Then
                    l_bol_actualizarLeo = True
                End If
            End If


            If txt_promedioHoras.Text <> "" Then
                l_obj_equ_equipo.a_dbl_promedioHoras = CDbl(txt_promedioHoras.Text)
            Else
                l_obj_equ_equipo.a_dbl_promedioHoras = 0
            End If
            If txt_costo.Text <> "" Then
                l_obj_equ_equipo.a_dbl_costo = CDbl(txt_costo.Text)
            Else
                l_obj_equ_equipo.a_dbl_costo = 0
            End If

            If fec_fechaImportacion_ff.Texto <> "" Then
                l_obj_equ_equipo.a_dat_fechaImportacion_ff = fec_fechaImportacion_ff.FechaSeleccionada
            End If
            l_obj_equ_equipo.a_str_garantiaCancelada = txt_garantiaCancelada.Text


            'Se valida el horometro, si la validacion se hace correctamente, se trasladan los datos del control (año_mes_dia) a la entidad (fh)
            If l_bol_actualizarLeo Then

                'se actualiza el horómetro si el incio es menor de la caja de texto, o si el incio es el mismo y el origen es menor que la caja de texto
                If txt_horometroActual.Text <> "" AndAlso equipo.f_bln_esUltimoHorometro(l_obj_equ_equipo, CDbl(txt_horometroActual.Text)) Then
                    ' The entity's horometer and date move forward only when
                    ' f_bln_esUltimoHorometro accepts the typed value, so an older reading can
                    ' validate the save without replacing the current one.
                    l_obj_equ_equipo.a_dat_ultimaLectura_fh = fec_ultimaLectura_fh.FechaSeleccionada
                    l_obj_equ_equipo.a_dbl_horometroActual = CDbl(txt_horometroActual.Text)

                End If

                If l_bol_actualizarCMM Then
                    ' The movement record is filled from the entity after all field copies, so it
                    ' carries the final sucursal, tercero and state.
                    Dim l_obj_equ_trazabilidad As New samm_datos.equ_trazabilidad(samm_web.web.f_int_usuarioActual)
                    With l_obj_equ_trazabilidad

                        ' A visible reading dated after the 1900 default supplies the movement's
                        ' date and horometer. Otherwise both the entity's last reading and the
                        ' movement date become now.
                        If fec_ultimaLectura_fh.Visible = True AndAlso fec_ultimaLectura_fh.FechaSeleccionada > #1/1/1900# Then
                            If fec_ultimaLectura_fh.Texto <> "" Then
                                .a_dat_fecha_ff = fec_ultimaLectura_fh.FechaSeleccionada
                            End If
                            If txt_horometroActual.Text <> "" Then
                                .a_dbl_horometro = CDbl(txt_horometroActual.Text)
                            End If
                        Else
                            l_obj_equ_equipo.a_dat_ultimaLectura_fh = Date.Now
                            .a_dat_fecha_ff = Date.Now
                        End If

                        .a_int_id_equipo = l_obj_equ_equipo.a_int_id
                        .a_int_id_sucursal = l_obj_equ_equipo.a_int_id_sucursal
                        .a_int_id_tercero = l_obj_equ_equipo.a_int_id_tercero
                        .a_int_id_estadoEquipo = l_obj_equ_equipo.a_int_id_estadoEquipo
                        .a_int_id_tipoTrazabilidad = 7
                        'traza inicial de los equipos existentes
                        If l_obj_equ_equipo.a_int_id = 0 Then
                            .a_str_trazabilidad = "trazainicial"
                            ' For equipment not yet stored, the start-up date replaces whatever
                            ' movement date was chosen above.
                            .a_dat_fecha_ff = l_obj_equ_equipo.a_dat_fechaPuestaMarcha_fh
                        End If
                    End With


                    ' f_str_regMovimiento takes both the movement and the entity. s_almacenarCMM
                    ' then runs with the entity's id available and, because its error argument is
                    ' ByRef, replaces l_str_result with the result of its own update.
                    l_str_result = equipo.f_str_regMovimiento(l_obj_equ_trazabilidad, l_obj_equ_equipo, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_equipo"))
                    s_almacenarCMM(l_obj_equ_equipo, l_str_result)

                Else
                    ' Without a movement, id 0 means an insert under the current licence and
                    ' company, and any other id means an update. Either way s_almacenarCMM
                    ' follows, and its update result becomes l_str_result.
                    l_str_result = If(l_obj_equ_equipo.a_int_id = 0, l_obj_equ_equipo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_equipo")), l_obj_equ_equipo.f_strActualizar(Nothing))
                    s_almacenarCMM(l_obj_equ_equipo, l_str_result)


                End If

                ' A non-empty result is raised as an exception prefixed by errorGuardar rather
                ' than returned.
                If l_str_result <> "" Then
                    Throw New Exception(website.Resources.res_mensajes.errorGuardar & l_str_result)
                End If


                ' A fresh insert gives the entity a new id. Storing it and re-running the state
                ' setup turns the form into edit mode for that record, which locks the state
                ' lookup and unchecks auto-naming.
                If a_int_idRegistroSeleccionado <> l_obj_equ_equipo.a_int_id Then
                    a_int_idRegistroSeleccionado = l_obj_equ_equipo.a_int_id
                    s_cambiarEstadoControles()
                End If

            Else
                ' Reached when f_str_horometroValido rejected the reading or its date; nothing was
                ' persisted.
                lbl_mensaje.Text = website.Resources.res_mensajes.horometroInvalido
                Return False
            End If


            If l_str_result = "" Then
                ' When the form was opened with an nx value, the opener receives the new id
                ' through capturarNuevoID together with the name of its s_busquedaAvanzada_
                ' function, and the popup then closes. JavaScriptStringEncode escapes nx for the
                ' string literal, so nx Equipo yields s_busquedaAvanzada_Equipo().
                If Not Request.QueryString("nx") = "" Then
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
                Else
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
                End If
            End If

        End If

        Return False
    End Function

#End Region

    ''' <summary>
    ''' Builds a SQL WHERE condition from the filled controls, starting with 1=1 so that every
    ''' condition can begin with " and". With only the name box set to Ab'c the result is 1=1 and
    ''' [equipo] like '%Ab''c%', the quote being doubled by Replace so the literal stays closed.
    ''' With nothing filled, the result is just 1=1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String = "1=1"

        If txt_equipo.Text <> "" Then
            l_str_filtro &= " and [equipo] like '%" & txt_equipo.Text.Replace("'", "''") & "%'"
        End If

        If txt_equipo_codigo.Text <> "" Then
            l_str_filtro &= " and [equipo_codigo] like '%" & txt_equipo_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' Lookups add an equality test only when something other than -1 is selected; the catalog
        ' column keeps its bracketed dotted name.
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_catalogo.equipo] =" & bus_catalogo_equipo.ValorSeleccionado
        End If

        If bus_sistema.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_sistema] =" & bus_sistema.ValorSeleccionado
        End If

        If bus_sucursal.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If

        If bus_zona.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If

        If bus_versionEquipo.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_versionEquipo] =" & bus_versionEquipo.ValorSeleccionado
        End If

        If bus_tercero_comprador.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_tercero_comprador] =" & bus_tercero_comprador.ValorSeleccionado
        End If

        If bus_tercero.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        End If

        If bus_estadoEquipo.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_estadoequipo] =" & bus_estadoEquipo.ValorSeleccionado
        End If

        If bus_centroCosto.ValorSeleccionado <> -1 Then
            l_str_filtro &= " and [id_centroCosto] =" & bus_centroCosto.ValorSeleccionado
        End If

        'equipo
        If txt_equipo_serial.Text <> "" Then
            l_str_filtro &= " and [equipo_serial] like '%" & txt_equipo_serial.Text.Replace("'", "''") & "%'"
        End If

        If txt_nombreContacto.Text <> "" Then
            l_str_filtro &= " and [nombreContacto] like '%" & txt_nombreContacto.Text.Replace("'", "''") & "%'"
        End If

        If txt_telefonoContacto.Text <> "" Then
            l_str_filtro &= " and [telefonoContacto] like '%" & txt_telefonoContacto.Text.Replace("'", "''") & "%'"
        End If

        If txt_ubicacion.Texto <> "" Then
            l_str_filtro &= " and [ubicacion] like '%" & txt_ubicacion.Texto.Replace("'", "''") & "%'"
        End If

        If txt_observaciones.Texto <> "" Then
            l_str_filtro &= " and [observaciones] like '%" & txt_observaciones.Texto.Replace("'", "''") & "%'"
        End If

        ' Each date range pairs the main picker as the lower bound with its _bus twin as the upper
        ' bound. Dates are written as dd/MM/yyyy and read back by convert style 103, which uses
        ' the same day-month-year order, so the result does not depend on the server's date
        ' settings.
        If fec_fechaPuestaMarcha_fh.Texto <> "" Then
            l_str_filtro &= " and [fechaPuestaMarcha_fh] >= convert(smalldatetime, '" & Format(fec_fechaPuestaMarcha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaPuestaMarcha_fh_bus.Texto <> "" Then
            l_str_filtro &= " and [fechaPuestaMarcha_fh] <= convert(smalldatetime, '" & Format(fec_fechaPuestaMarcha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If fec_vencimientoGarantiaFabrica_ff.Texto <> "" Then
            l_str_filtro &= " and [vencimientoGarantiaFabrica_ff] >= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_vencimientoGarantiaFabrica_ff_bus.Texto <> "" Then
            l_str_filtro &= " and [vencimientoGarantiaFabrica_ff] <= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaFabrica_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If fec_vencimientoGarantiaDistribuidor_ff.Texto <> "" Then
            l_str_filtro &= " and [vencimientoGarantiaDistribuidor_ff] >= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_vencimientoGarantiaDistribuidor_ff_bus.Texto <> "" Then
            l_str_filtro &= " and [vencimientoGarantiaDistribuidor_ff] <= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaDistribuidor_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        ' Numbers must also pass IsNumeric. They are parsed in the current culture and written
        ' with the invariant culture, so 12,5 typed under a comma culture reaches SQL as 12.5.
        If txt_horasGarantia.Text <> "" And IsNumeric(txt_horasGarantia.Text) Then
            l_str_filtro &= " and [horasGarantia] >= " & CDbl(txt_horasGarantia.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_horasGarantia_bus.Text <> "" And IsNumeric(txt_horasGarantia_bus.Text) Then
            l_str_filtro &= " and [horasGarantia] <= " & CDbl(txt_horasGarantia_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If fec_ultimaLectura_fh.Texto <> "" Then
            l_str_filtro &= " and [ultimaLectura_fh] >= convert(smalldatetime, '" & Format(fec_ultimaLectura_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_ultimaLectura_fh_bus.Texto <> "" Then
            l_str_filtro &= " and [ultimaLectura_fh] <= convert(smalldatetime, '" & Format(fec_ultimaLectura_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If txt_horometroActual.Text <> "" And IsNumeric(txt_horometroActual.Text) Then
            l_str_filtro &= " and [horometroActual] >= " & CDbl(txt_horometroActual.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_horometroActual_bus.Text <> "" And IsNumeric(txt_horometroActual_bus.Text) Then
            l_str_filtro &= " and [horometroActual] <= " & CDbl(txt_horometroActual_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_promedioHoras.Text <> "" And IsNumeric(txt_promedioHoras.Text) Then
            l_str_filtro &= " and [promedioHoras] >= " & CDbl(txt_promedioHoras.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_promedioHoras_bus.Text <> "" And IsNumeric(txt_promedioHoras_bus.Text) Then
            l_str_filtro &= " and [promedioHoras] <= " & CDbl(txt_promedioHoras_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        Return l_str_filtro
    End Function

    ''' <summary>
    ''' Text boxes get onclick and onfocus handlers that show the help bubble with their resource
    ''' text, and onblur and onkeypress handlers that hide tbl_bocadillo. Lookup and date controls
    ''' receive the text through textoBocadillo or TextoBocadillo instead.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_equipo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_equipo & "')"
        txt_equipo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_equipo & "')"
        txt_equipo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_equipo_codigo & "')"
        txt_equipo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_equipo_codigo & "')"
        txt_equipo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_catalogo_equipo.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_catalogo_equipo
        bus_sistema.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_sistema
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_sucursal
        bus_zona.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_zona
        bus_versionEquipo.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_versionequipo
        bus_tercero_comprador.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_tercero_comprador
        bus_tercero.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_tercero
        ' The help texts for estadoEquipo and centroCosto are fetched by resource key name rather
        ' than through the typed resource class.
        bus_estadoEquipo.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_equipo_id_estadoequipo")
        bus_centroCosto.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_equipo_id_centroCosto")
        txt_equipo_serial.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_equipo_serial & "')"
        txt_equipo_serial.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_equipo_serial & "')"
        txt_equipo_serial.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo_serial.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombreContacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_nombrecontacto & "')"
        txt_nombreContacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_nombrecontacto & "')"
        txt_nombreContacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombreContacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoContacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_telefonocontacto & "')"
        txt_telefonoContacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_telefonocontacto & "')"
        txt_telefonoContacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoContacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_ubicacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_ubicacion & "')"
        txt_ubicacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_ubicacion & "')"
        txt_ubicacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_ubicacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_observaciones.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_observaciones & "')"
        txt_observaciones.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_observaciones & "')"
        txt_observaciones.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_observaciones.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        fec_fechaPuestaMarcha_fh.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_fechapuestamarcha_fh
        fec_vencimientoGarantiaFabrica_ff.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_vencimientogarantiafabrica_ff
        fec_vencimientoGarantiaDistribuidor_ff.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_vencimientogarantiadistribuidor_ff
        txt_horasGarantia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_horasgarantia & "')"
        txt_horasGarantia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_horasgarantia & "')"
        txt_horasGarantia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_horasGarantia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        fec_ultimaLectura_fh.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_ultimalectura_fh
        txt_horometroActual.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_horometroactual & "')"
        txt_horometroActual.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_horometroactual & "')"
        txt_horometroActual.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_horometroActual.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_promedioHoras.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_promediohoras & "')"
        txt_promedioHoras.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_equipo_promediohoras & "')"
        txt_promedioHoras.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_promedioHoras.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Only the show handlers and the bubble texts are cleared; the onblur and onkeypress handlers
    ''' stay, and they only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_equipo.Attributes("onclick") = ""
        txt_equipo.Attributes("onfocus") = ""
        txt_equipo_codigo.Attributes("onclick") = ""
        txt_equipo_codigo.Attributes("onfocus") = ""
        bus_catalogo_equipo.textoBocadillo = ""
        bus_sistema.textoBocadillo = ""
        bus_sucursal.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        bus_versionEquipo.textoBocadillo = ""
        bus_tercero_comprador.textoBocadillo = ""
        bus_tercero.textoBocadillo = ""
        bus_estadoEquipo.textoBocadillo = ""
        bus_centroCosto.textoBocadillo = ""
        txt_equipo_serial.Attributes("onclick") = ""
        txt_equipo_serial.Attributes("onfocus") = ""
        txt_nombreContacto.Attributes("onclick") = ""
        txt_nombreContacto.Attributes("onfocus") = ""
        txt_telefonoContacto.Attributes("onclick") = ""
        txt_telefonoContacto.Attributes("onfocus") = ""
        txt_ubicacion.Attributes("onclick") = ""
        txt_ubicacion.Attributes("onfocus") = ""
        txt_observaciones.Attributes("onclick") = ""
        txt_observaciones.Attributes("onfocus") = ""
        fec_fechaPuestaMarcha_fh.TextoBocadillo = ""
        fec_vencimientoGarantiaFabrica_ff.TextoBocadillo = ""
        fec_vencimientoGarantiaDistribuidor_ff.TextoBocadillo = ""
        txt_horasGarantia.Attributes("onclick") = ""
        txt_horasGarantia.Attributes("onfocus") = ""
        fec_ultimaLectura_fh.TextoBocadillo = ""
        txt_horometroActual.Attributes("onclick") = ""
        txt_horometroActual.Attributes("onfocus") = ""
        txt_promedioHoras.Attributes("onclick") = ""
        txt_promedioHoras.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Shows the desde and a captions and the upper-bound controls for every range field;
    ''' f_str_obtenerFiltro reads the _bus controls as the upper values.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_fechaPuestaMarcha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaPuestaMarcha_fh_busA.Text = Resources.res_controles.a
        lbl_fechaPuestaMarcha_fh_busDesde.Visible = True
        lbl_fechaPuestaMarcha_fh_busA.Visible = True
        fec_fechaPuestaMarcha_fh_bus.Visible = True
        lbl_vencimientoGarantiaFabrica_ff_busDesde.Text = Resources.res_controles.desde
        lbl_vencimientoGarantiaFabrica_ff_busA.Text = Resources.res_controles.a
        lbl_vencimientoGarantiaFabrica_ff_busDesde.Visible = True
        lbl_vencimientoGarantiaFabrica_ff_busA.Visible = True
        fec_vencimientoGarantiaFabrica_ff_bus.Visible = True
        lbl_vencimientoGarantiaDistribuidor_ff_busDesde.Text = Resources.res_controles.desde
        lbl_vencimientoGarantiaDistribuidor_ff_busA.Text = Resources.res_controles.a
        lbl_vencimientoGarantiaDistribuidor_ff_busDesde.Visible = True
        lbl_vencimientoGarantiaDistribuidor_ff_busA.Visible = True
        fec_vencimientoGarantiaDistribuidor_ff_bus.Visible = True
        lbl_horasGarantia_busDesde.Text = Resources.res_controles.desde
        lbl_horasGarantia_busA.Text = Resources.res_controles.a
        lbl_horasGarantia_busDesde.Visible = True
        lbl_horasGarantia_busA.Visible = True
        txt_horasGarantia_bus.Visible = True
        lbl_ultimaLectura_fh_busDesde.Text = Resources.res_controles.desde
        lbl_ultimaLectura_fh_busA.Text = Resources.res_controles.a
        lbl_ultimaLectura_fh_busDesde.Visible = True
        lbl_ultimaLectura_fh_busA.Visible = True
        fec_ultimaLectura_fh_bus.Visible = True
        lbl_horometroActual_busDesde.Text = Resources.res_controles.desde
        lbl_horometroActual_busA.Text = Resources.res_controles.a
        lbl_horometroActual_busDesde.Visible = True
        lbl_horometroActual_busA.Visible = True
        txt_horometroActual_bus.Visible = True
        lbl_promedioHoras_busDesde.Text = Resources.res_controles.desde
        lbl_promedioHoras_busA.Text = Resources.res_controles.a
        lbl_promedioHoras_busDesde.Visible = True
        lbl_promedioHoras_busA.Visible = True
        txt_promedioHoras_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the same range controls; query and new/edit modes call it.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_fechaPuestaMarcha_fh_busDesde.Visible = False
        lbl_fechaPuestaMarcha_fh_busA.Visible = False
        fec_fechaPuestaMarcha_fh_bus.Visible = False
        lbl_vencimientoGarantiaFabrica_ff_busDesde.Visible = False
        lbl_vencimientoGarantiaFabrica_ff_busA.Visible = False
        fec_vencimientoGarantiaFabrica_ff_bus.Visible = False
        lbl_vencimientoGarantiaDistribuidor_ff_busDesde.Visible = False
        lbl_vencimientoGarantiaDistribuidor_ff_busA.Visible = False
        fec_vencimientoGarantiaDistribuidor_ff_bus.Visible = False
        lbl_horasGarantia_busDesde.Visible = False
        lbl_horasGarantia_busA.Visible = False
        txt_horasGarantia_bus.Visible = False
        lbl_ultimaLectura_fh_busDesde.Visible = False
        lbl_ultimaLectura_fh_busA.Visible = False
        fec_ultimaLectura_fh_bus.Visible = False
        lbl_horometroActual_busDesde.Visible = False
        lbl_horometroActual_busA.Visible = False
        txt_horometroActual_bus.Visible = False
        lbl_promedioHoras_busDesde.Visible = False
        lbl_promedioHoras_busA.Visible = False
        txt_promedioHoras_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Applies presets from the query string: ter fixes and requires one tercero, suc fixes one
    ''' sucursal, bod fixes one catalog with its versions, and sol limits service terceros to
    ''' providers. The sucursal preset runs after the tercero one, so when both are given, the
    ''' sucursal's contact, phone, address and zona overwrite the tercero's.
    ''' </summary>
    Private Sub s_parametrosURL()


        If Request.QueryString("ter") <> "" Then
            bus_tercero.a_str_filtros = "id=" & Request.QueryString("ter")
            bus_tercero.ValorSeleccionado = Request.QueryString("ter")
            bus_tercero.a_bln_obligatorio = True
            s_autocompletarDesdeTercero()
        End If

        If Request.QueryString("suc") <> "" Then
            ' The sucursal uses a_str_filtroTemporal, the same property that
            ' s_autocompletarDesdeTercero sets, rather than a_str_filtros.
            bus_sucursal.a_str_filtroTemporal = "id=" & Request.QueryString("suc")
            bus_sucursal.ValorSeleccionado = Request.QueryString("suc")
            bus_sucursal.a_bln_obligatorio = True
            s_autocompletarDesdeSucursal()
        End If

        If Request.QueryString("bod") <> "" Then
            ' The implicit conversion to Integer throws if bod is not numeric.
            Dim l_int_bod As Integer = Request.QueryString("bod")
            bus_catalogo_equipo.ValorSeleccionado = l_int_bod
            bus_catalogo_equipo.a_str_filtros = "id=" & l_int_bod
            ' Versions are restricted to the preset catalog and rebound at once.
            bus_versionEquipo.a_str_filtros = "[id_catalogo.equipo]=" & l_int_bod
            bus_versionEquipo.s_enlazar()
        End If


        If Request.QueryString("sol") <> "" Then
            bus_tercero_servicio.a_str_filtros = "esProveedor=1"
            bus_tercero_servicio.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Runs only for a selected tercero (value above 0). It copies the tercero's contact, phone and
    ''' address into the form, then points zona at the tercero's zone.
    ''' </summary>
    Private Sub s_autocompletarDesdeTercero()
        If bus_tercero.ValorSeleccionado > 0 Then
            Dim l_obj_ter_tercero As New capadatos.samm_datos.ter_tercero(bus_tercero.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
            Me.txt_nombreContacto.Text = l_obj_ter_tercero.a_str_contacto
            Me.txt_telefonoContacto.Text = l_obj_ter_tercero.a_str_telefono
            Me.txt_ubicacion.Texto = l_obj_ter_tercero.a_str_direccion

            'se recargan las sucursales autoseleccionando si esta sola
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero.ValorSeleccionado
            ' Rebinding with the temporary filter restricts the sucursal list to the chosen
            ' tercero.
            bus_sucursal.s_enlazar()

            bus_zona.ValorSeleccionado = l_obj_ter_tercero.a_int_id_zona
        End If
    End Sub

    ''' <summary>
    ''' Works like the tercero case but reads from the chosen sucursal, and the sucursal list is not
    ''' rebound.
    ''' </summary>
    Private Sub s_autocompletarDesdeSucursal()
        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim l_obj_ter_sucursal As New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
            Me.txt_nombreContacto.Text = l_obj_ter_sucursal.a_str_contacto
            Me.txt_telefonoContacto.Text = l_obj_ter_sucursal.a_str_telefono
            Me.txt_ubicacion.Texto = l_obj_ter_sucursal.a_str_Direccion
            bus_zona.ValorSeleccionado = l_obj_ter_sucursal.a_int_id_zona
        End If
    End Sub


    ''' <summary>
    ''' The visibility of the last-reading date, the horometer box and their captions all follows
    ''' the single answer from Equipo.f_bol_manejaHorometro for the selected catalog; warranty hours
    ''' are left to s_catalogoEquipo.
    ''' </summary>
    Private Sub s_pedirHorometro()
        fec_ultimaLectura_fh.Visible = Equipo.f_bol_manejaHorometro(bus_catalogo_equipo.ValorSeleccionado)
        txt_horometroActual.Visible = fec_ultimaLectura_fh.Visible
        lbl_ultimaLectura_fh.Visible = fec_ultimaLectura_fh.Visible
        lbl_horometroActual.Visible = fec_ultimaLectura_fh.Visible
    End Sub

    Protected Sub bus_catalogo_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_catalogo_equipo.seleccionar
        s_catalogoEquipo()
    End Sub

    ''' <summary>
    ''' Reconfigures the form for the selected catalog entry. Subtype 11 reveals the sistema and
    ''' parent-equipment rows, and the horometer flag shows or hides the reading and warranty-hour
    ''' fields. The version lookup is filtered to the catalog and made mandatory, in the form
    ''' validation group, only when the catalog has versions.
    ''' </summary>
    Public Sub s_catalogoEquipo()
        Dim l_obj_cat_catalogo_equipo As New capadatos.samm_datos.cat_catalogo_equipo(bus_catalogo_equipo.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
        If l_obj_cat_catalogo_equipo.a_int_id_subTipoCatalogo = 11 Then
            tr_sistema.Visible = True
            tr_equipo_padre.Visible = True
        Else
            tr_sistema.Visible = False
            tr_equipo_padre.Visible = False
        End If

        Dim l_bln_manejaHorometro As Boolean = l_obj_cat_catalogo_equipo.a_bol_manejaHorometro
        If l_bln_manejaHorometro = True Then
            lbl_ultimaLectura_fh.Visible = True
            lbl_horometroActual.Visible = True
            lbl_horasGarantia.Visible = True
            fec_ultimaLectura_fh.Visible = True
            txt_horometroActual.Visible = True
            txt_horasGarantia.Visible = True
            ' Showing the fields also preloads the catalog's warranty hours, which s_enlazar later
            ' overwrites for stored records.
            txt_horasGarantia.Text = l_obj_cat_catalogo_equipo.a_int_garantiaHoras
        Else
            lbl_ultimaLectura_fh.Visible = False
            lbl_horometroActual.Visible = False
            lbl_horasGarantia.Visible = False
            txt_horasGarantia.Visible = False
            fec_ultimaLectura_fh.Visible = False
            txt_horometroActual.Visible = False
        End If

        Dim l_dtt_versionEquipos As DataTable = l_obj_cat_catalogo_equipo.f_dtt_versionEquipos(samm_web.web.f_str_empresaActual("equ_equipo"))
        bus_versionEquipo.a_str_filtros = "[id_catalogo.equipo]=" & bus_catalogo_equipo.ValorSeleccionado
        bus_versionEquipo.a_bln_obligatorio = False
        If l_dtt_versionEquipos.Rows.Count > 0 Then
            bus_versionEquipo.a_bln_obligatorio = True
            bus_versionEquipo.a_str_grupoValidacion = "form"
        Else
            bus_versionEquipo.a_bln_obligatorio = False
            bus_versionEquipo.a_str_grupoValidacion = ""
        End If
        bus_versionEquipo.s_enlazar()

        ' Not applies to the comparison, so defaults are filled only outside filter mode and for
        ' records without an id; loaded dates are therefore not replaced by new warranty dates.
        If Not a_enu_estadoFormulario = enu_estadoFormulario.filtro And a_int_idRegistroSeleccionado < 1 Then
            s_garantias(l_obj_cat_catalogo_equipo)
            If l_bln_manejaHorometro Then
                txt_horasGarantia.Text = l_obj_cat_catalogo_equipo.a_int_garantiaHoras
            End If
        Else
            lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff
            lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff
        End If
        ' The start-up date picker's change handler receives the catalog's warranty months, for
        ' example 12, embedded in the script that f_str_crearJSFechaMarcha builds.
        fec_fechaPuestaMarcha_fh.a_str_OnCambiaFecha = f_str_crearJSFechaMarcha(l_obj_cat_catalogo_equipo.a_int_garantiaMeses)

    End Sub

    ''' <summary>
    ''' Fills defaults for a new record: the import and start-up dates become now, and each warranty
    ''' end is that date plus the catalog's months, with the month count shown in the caption. With
    ''' 12 months both ends fall one year after today, and AddMonths clamps to the last valid day
    ''' when the target month is shorter.
    ''' </summary>
    Private Sub s_garantias(ByVal t_catalogo_equipo As capadatos.samm_datos.cat_catalogo_equipo)
        fec_fechaImportacion_ff.FechaSeleccionada = Now()
        fec_fechaPuestaMarcha_fh.FechaSeleccionada = Now()
        lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff & " (+" & t_catalogo_equipo.a_int_garantiaMeses & ")"
        fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada = fec_fechaImportacion_ff.FechaSeleccionada.AddMonths(t_catalogo_equipo.a_int_garantiaMeses)
        lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff & " (+" & t_catalogo_equipo.a_int_garantiaMeses & ")"
        fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada = fec_fechaPuestaMarcha_fh.FechaSeleccionada.AddMonths(t_catalogo_equipo.a_int_garantiaMeses)
    End Sub

    ''' <summary>
    ''' Registers a startup script under the key cmm that calls setserial with the serial box's
    ''' client ID after a 500 ms delay. Registering again with the same key and type in one request
    ''' does not add a second copy.
    ''' </summary>
    Private Sub setSerial()
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "cmm", "window.setTimeout('setserial(""" & txt_equipo_serial.ClientID & """)', 500);", True)
    End Sub

    ''' <summary>
    ''' Looks for a contact of the service tercero whose user has the external-technician cargo
    ''' configured in gen_config. A cargo of 0 becomes -1 so that the filter matches nothing, and
    ''' when no contact matches, s_crearContactoyUsuario creates one together with its user.
    ''' </summary>
    Private Sub s_validarContacto(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo)
        'se consultaquién tiene ese cargo
        Dim l_int_cargo As Integer = samm_logica.Perfil.f_int_cargoTecnicoExterno(samm_web.web.f_str_empresaActual("gen_config"))

        If capadatos.samm_datos.ter_contacto.f_dttter_contactos("seg_usuario_id_cargo=" & IIf(l_int_cargo = 0, -1, l_int_cargo) & " and id_tercero=" & p_obj_equipo.a_int_id_tercero_servicio, "", "id,seg_usuario_id_cargo as id_cargo", samm_web.web.f_str_empresaActual("ter_contacto")).Rows.Count = 0 Then
            s_crearContactoyUsuario(p_obj_equipo)
        End If
    End Sub

    ''' <summary>
    ''' Creates a user from the service tercero's data, with its NIT as the login and the configured
    ''' external-technician profile and cargo, then creates a contact linked to that user. The user
    ''' is inserted first so that its id exists when the contact references it.
    ''' </summary>
    Private Sub s_crearContactoyUsuario(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo)
        Dim l_ter_contacto = New capadatos.samm_datos.ter_contacto(samm_web.web.f_int_usuarioActual)
        Dim l_seg_usuario = New capadatos.samm_datos.seg_usuario(samm_web.web.f_int_usuarioActual)
        Dim l_ter_tercero = New capadatos.samm_datos.ter_tercero(p_obj_equipo.a_int_id_tercero_servicio, samm_web.web.f_int_usuarioActual)

        ''se crea el usuario
        l_seg_usuario.a_int_id_perfil = samm_logica.Perfil.f_int_perfilTecnicoExterno(samm_web.web.f_str_empresaActual("gen_config"))
        l_seg_usuario.a_int_id_cargo = samm_logica.Perfil.f_int_cargoTecnicoExterno(samm_web.web.f_str_empresaActual("gen_config"))
        l_seg_usuario.a_int_id_zona = p_obj_equipo.a_int_id_zona
        l_seg_usuario.a_str_nombre = l_ter_tercero.a_str_tercero
        l_seg_usuario.a_str_usuario = l_ter_tercero.a_str_tercero_nit
        l_seg_usuario.a_str_telefono = l_ter_tercero.a_str_telefono
        l_seg_usuario.a_str_email = l_ter_tercero.a_str_email
        l_seg_usuario.a_str_direccion = l_ter_tercero.a_str_direccion
        l_seg_usuario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("seg_usuario"), Nothing)
        ' The new login is appended to the message rather than replacing earlier notices.
        Me.lbl_mensaje.Text += "<br/>" & Resources.res_mensajes.nuevoUsuario & ": " & l_seg_usuario.a_str_usuario
        l_ter_contacto.a_int_id_tercero = p_obj_equipo.a_int_id_tercero_servicio
        l_ter_contacto.a_int_id_usuario = l_seg_usuario.a_int_id
        l_ter_contacto.a_str_contacto = l_ter_tercero.a_str_tercero
        l_ter_contacto.a_str_Direccion = l_ter_tercero.a_str_direccion
        l_ter_contacto.a_str_Email = l_ter_tercero.a_str_email
        l_ter_contacto.a_str_telefono = l_ter_tercero.a_str_telefono
        l_ter_contacto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("ter_contacto"), Nothing)

    End Sub


    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        s_cargarInfoPadre(bus_equipo.ValorSeleccionado)
    End Sub

    ''' <summary>
    ''' Copies ownership and location from the chosen parent equipment: tercero, sucursal, zona,
    ''' location and contact details. Unlike the tercero and sucursal handlers, it does not rebind
    ''' the sucursal list.
    ''' </summary>
    Public Sub s_cargarInfoPadre(ByVal t_int_id_equipoOrigen As Integer)
        Dim l_equipo = New samm_datos.equ_equipo(t_int_id_equipoOrigen, -1)

        bus_tercero.ValorSeleccionado = l_equipo.a_int_id_tercero
        bus_sucursal.ValorSeleccionado = l_equipo.a_int_id_sucursal
        bus_zona.ValorSeleccionado = l_equipo.a_int_id_zona
        txt_ubicacion.Texto = l_equipo.a_str_ubicacion
        txt_nombreContacto.Text = l_equipo.a_str_nombreContacto
        txt_telefonoContacto.Text = l_equipo.a_str_telefonoContacto

    End Sub

    ''' <summary>
    ''' Appends _txt_fecha to the client IDs of the start-up and distributor pickers, inserts the
    ''' months unquoted as a number, and passes the UI culture name. With 12 months under es-CO the
    ''' call reads s_actualizarFechasEquipo('&lt;start id&gt;_txt_fecha','&lt;distributor
    ''' id&gt;_txt_fecha',12,'es-CO').
    ''' </summary>
    Private Function f_str_crearJSFechaMarcha(ByVal p_str_meses As String) As String
        Dim l_str_script As String
        l_str_script = "javascript:s_actualizarFechasEquipo('" & fec_fechaPuestaMarcha_fh.ClientID & "_txt_fecha','" _
            & fec_vencimientoGarantiaDistribuidor_ff.ClientID & "_txt_fecha'," & p_str_meses & ",'" & Threading.Thread.CurrentThread.CurrentUICulture.Name & "');"
        Return l_str_script
    End Function

    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar
        s_autocompletarDesdeSucursal()
    End Sub

    ''' <summary>
    ''' Sets the final name and updates the entity, writing the update's error text into
    ''' t_str_error. With auto-naming on, the name comes from equipo.f_str_CMM for the entity's id
    ''' and is kept in hid_nombre, so this must run after the entity has its id. Otherwise the typed
    ''' name is used.
    ''' </summary>
    Public Sub s_almacenarCMM(ByRef t_obj_equ_equipo As capadatos.samm_datos.equ_equipo, ByRef t_str_error As String)
        If chk_personalizarCMM.Checked Then
            t_obj_equ_equipo.a_str_equipo = equipo.f_str_CMM(t_obj_equ_equipo.a_int_id, samm_logica.enu_cmm_procedimiento.Equipo.ToString)
            hid_nombre.Value = t_obj_equ_equipo.a_str_equipo
        Else
            t_obj_equ_equipo.a_str_equipo = txt_equipo.Text
        End If
        t_str_error = t_obj_equ_equipo.f_strActualizar
    End Sub

    Protected Sub imb_arbolModelos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_arbolModelos.Click
        bus_catalogo_equipo.s_arbolFamilia()
    End Sub

    ''' <summary>
    ''' escoder campos que fueron ocultados en parametrizacion
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarSeleccionados()
        ' Reads the company's CamposEquipos setting from gen_config. Its valor is a comma list of
        ' field positions to show; when no row exists, every field keeps its current visibility.
        Dim dttcampo As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & website.samm_web.web.f_str_empresaActual() & "and config='CamposEquipos'", "eid", "valor", website.samm_web.web.f_str_empresaActual)
        If dttcampo.Rows.Count > 0 Then

            'zona
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 0) Then
                ' A hidden mandatory lookup still holding -1 is given 0, so it no longer carries
                ' the no-selection value. The same pattern repeats below for the other lookups.
                lbl_id_zona.Visible = False
                bus_zona.Visible = False
                If bus_zona.a_bln_obligatorio And bus_zona.ValorSeleccionado = -1 Then
                    bus_zona.ValorSeleccionado = 0
                End If

            Else : lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If

            'tercero comprador
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 1) Then
                lbl_id_tercero_comprador.Visible = False
                bus_tercero_comprador.Visible = False
                If bus_tercero_comprador.a_bln_obligatorio And bus_tercero_comprador.ValorSeleccionado = -1 Then
                    bus_tercero_comprador.ValorSeleccionado = 0
                End If

            Else : lbl_id_tercero_comprador.Visible = True
                bus_tercero_comprador.Visible = True
            End If

            'tercero servicio
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 2) Then
                lbl_id_tercero_servicio.Visible = False
                bus_tercero_servicio.Visible = False
                If bus_tercero_servicio.a_bln_obligatorio And bus_tercero_servicio.ValorSeleccionado = -1 Then
                    bus_tercero_servicio.ValorSeleccionado = 0
                End If
            Else : lbl_id_tercero_servicio.Visible = True
                bus_tercero_servicio.Visible = True
            End If


            'vencimiento garantia fabrica
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 3) Then
                lbl_vencimientoGarantiaFabrica_ff.Visible = False
                fec_vencimientoGarantiaFabrica_ff.Visible = False
                ' For a hidden mandatory date, the picker is set to the 1900 default whenever it
                ' holds any other value.
                If fec_vencimientoGarantiaFabrica_ff.a_bln_obligatorio And fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada = CDate("01/01/1900 ")
                End If

            Else : lbl_vencimientoGarantiaFabrica_ff.Visible = True
                fec_vencimientoGarantiaFabrica_ff.Visible = True
            End If

            'horasgarantia
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 4) Or Not lbl_horasGarantia.Visible Then
                ' Warranty hours also stay hidden when s_catalogoEquipo has already hidden the
                ' caption for a catalog without a horometer. A caption styled as mandatory with an
                ' empty box gets a single space, which is not empty text.
                lbl_horasGarantia.Visible = False
                txt_horasGarantia.Visible = False
                If lbl_horasGarantia.CssClass = "lblobligatorio" And txt_horasGarantia.Text = "" Then
                    txt_horasGarantia.Text = " "
                End If
            Else : lbl_horasGarantia.Visible = True
                txt_horasGarantia.Visible = True
            End If

            'coto
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 5) Then
                lbl_costo.Visible = False
                txt_costo.Visible = False
                If lbl_costo.CssClass = "lblobligatorio" And txt_costo.Text = "" Then
                    txt_costo.Text = " "
                End If
            Else : lbl_costo.Visible = True
                txt_costo.Visible = True
            End If

            'Fecha recepcion garantia 6
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 6) Then
                lbl_fechaImportacion_ff.Visible = False
                fec_fechaImportacion_ff.Visible = False
                If fec_fechaImportacion_ff.a_bln_obligatorio And fec_fechaImportacion_ff.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechaImportacion_ff.FechaSeleccionada = CDate("01/01/1900 ")
                End If

            Else : lbl_fechaImportacion_ff.Visible = True
                fec_fechaImportacion_ff.Visible = True
            End If

            'telefono
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 8) Then
                lbl_telefonoContacto.Visible = False
                txt_telefonoContacto.Visible = False
                If lbl_telefonoContacto.CssClass = "lblobligatorio" And txt_telefonoContacto.Text = "" Then
                    txt_telefonoContacto.Text = " "
                End If
            Else : lbl_telefonoContacto.Visible = True
                txt_telefonoContacto.Visible = True
            End If

            'nombre contacto equipo
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 7) Then
                lbl_nombreContacto.Visible = False
                txt_nombreContacto.Visible = False
                If lbl_costo.CssClass = "lblobligatorio" And txt_costo.Text = "" Then
                    txt_costo.Text = " "
                End If
            Else : lbl_nombreContacto.Visible = True
                txt_nombreContacto.Visible = True
            End If

            'observaciones
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 9) Then
                lbl_observaciones.Visible = False
                txt_observaciones.Visible = False
                If lbl_observaciones.CssClass = "lblobligatorio" And txt_observaciones.Texto = "" Then
                    txt_observaciones.Texto = " "
                End If
            Else : lbl_observaciones.Visible = True
                txt_observaciones.Visible = True
            End If

            'centro costo
            If f_bln_ocultarCampo(dttcampo.Rows(0).Item("valor"), 10) Then
                lbl_id_centroCosto.Visible = False
                bus_centroCosto.Visible = False
                If bus_centroCosto.a_bln_obligatorio And bus_centroCosto.ValorSeleccionado = -1 Then
                    bus_centroCosto.ValorSeleccionado = 0
                End If
            Else : lbl_id_centroCosto.Visible = True
                bus_centroCosto.Visible = True
            End If



        End If
    End Sub
    ''' <summary>
    ''' Returns False (show) when the position appears in the comma list and True (hide) otherwise.
    ''' With valor 0,3,8, position 3 is shown and position 1 is hidden. An empty valor hides every
    ''' position, and " 3" with a leading space does not match 3. The numeric position is compared
    ''' as a string.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        'vista1,vista2,...
        Dim l_str_vistas As Array = p_str_campo.Split(",")
        For Each p_str_vista As String In l_str_vistas
            If p_str_nombreCampo = p_str_vista Then
                Return False
            End If
        Next
        Return True
    End Function

#Region "Ajax Serial"
    ''' <summary>
    ''' Defines a client function callServerSerial that starts an asynchronous callback to this
    ''' control. resultadoEquipoSerial receives the returned HTML and clientErrorCallback receives
    ''' any error. The serial button's OnClientClick calls it and returns false, so no postback
    ''' follows.
    ''' </summary>
    Private Sub s_inicializarAjaxSerial()
        Dim l_str_script As New System.Text.StringBuilder()
        Dim l_str_referencia As String = Page.ClientScript.GetCallbackEventReference(Me, "callServerSerial", "resultadoEquipoSerial", "null", "clientErrorCallback", True)

        l_str_script.Append(" function callServerSerial() { ")
        l_str_script.Append(l_str_referencia & ";")
        l_str_script.Append(" } ")

        Page.ClientScript.RegisterClientScriptBlock(GetType(String), "callServerSerial", l_str_script.ToString(), True)
    End Sub

    ''' <summary>
    ''' ASP.NET calls this first and GetCallbackResult next within the same callback, so the
    ''' rendered HTML is handed over through m_callbackResult. eventArgument is not used.
    ''' </summary>
    Public Sub RaiseCallbackEvent(eventArgument As String) Implements System.Web.UI.ICallbackEventHandler.RaiseCallbackEvent
        Dim sw As New System.IO.StringWriter()
        Dim output As New System.Web.UI.HtmlTextWriter(sw)

        'generar un serial del cliente
        If txt_equipo_serial.Text = "" Then
            ' Only an empty serial is filled, with "ss " followed by the next equipment id for the
            ' company, so a next id of 57 gives "ss 57". An existing serial is rendered unchanged.
            txt_equipo_serial.Text = "ss " & equipo.f_int_siguienteID(samm_web.web.f_str_empresaActual("equ_equipo"))
        End If

        ' Both the serial box and the button are rendered into one string, which becomes the
        ' result passed to resultadoEquipoSerial.
        txt_equipo_serial.RenderControl(output)
        output.Flush()
        btiSerieNumero.RenderControl(output)
        output.Flush()

        m_callbackResult = sw.ToString()
    End Sub

    ''' <summary>
    ''' Returns the HTML that RaiseCallbackEvent built during the same callback.
    ''' </summary>
    Public Function GetCallbackResult() As String Implements System.Web.UI.ICallbackEventHandler.GetCallbackResult
        Return m_callbackResult
    End Function

#End Region


End Class
End Namespace
