' Drives an equipment form inside a page: it styles the fields for view, search, edit and
' duplicate-edit, loads one equipment record into them, turns the search fields into a SQL filter,
' and saves the form through the equ_equipo data object. Page_Load prepares labels, lookup filters
' and a client callback only on the first request. After that, the save button either saves or
' refreshes the grid with the filter, depending on a_enu_estadoFormulario. Saving validates the
' serial, dates and hour meter, records a movement or trace row, and may generate the equipment
' name through s_almacenarCMM. When duplicating, s_cambiarEstadoControles must run before the
' save: it parks the source id in view state and zeroes the selected id, so the save inserts a new
' record.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports capadatos
Imports System.Text
Imports System.Drawing
Imports System.Threading
Imports samm_logica
Namespace samm_componentes
Partial Class controles_seg_equ_equipo
    Inherits samm_web.formularioASCX
    Implements ICallbackEventHandler

#Region "adicionales"

    Private t_str_EquipoOrigen As String
    ''' <summary>
    ''' Holds the id of the record being copied while the form is in duplicate mode. It lives in
    ''' ViewState so it survives the postbacks between entering that mode in
    ''' s_cambiarEstadoControles and saving in f_bln_guardarFormulario. An entry that was never set
    ''' converts to 0 when read.
    ''' </summary>
    Protected Property a_int_idRegistroDuplicarEquipo As Integer
        Get
            Return ViewState("a_int_idRegistroDuplicarEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroDuplicarEquipo") = value
        End Set
    End Property
    ''' <summary>
    ''' Set by s_enlazar from f_bol_registroEditable for the loaded record. It is a plain field, not
    ''' view state, so it only reflects a record loaded during the current request. It decides
    ''' whether the lookups receive ids or only display text, and whether the form may enter edit
    ''' mode.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

    ''' <summary>
    ''' All setup runs only on the first request. Later postbacks rely on view state and on the
    ''' client scripts registered here for labels, lookup filters and the serial callback.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Appending the application version as a query string gives the script a different URL
            ' whenever that version changes, so the browser does not reuse an older cached copy of
            ' Equipo.js.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & samm_logica.Aplicacion.f_str_version)
            s_inicializarControles()
            ' Registers the client function callServerSerial that the serial button calls;
            ' RaiseCallbackEvent below is its server side.
            s_inicializarAjaxSerial()
        End If
    End Sub

#Region "formulario"
    ''' <summary>
    ''' Actualiza los datos de la fila seleccionada o inserta una nueva fila
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only the edit, duplicate-edit and search states act on this button; in view mode a click
        ' does nothing. The edit branch refreshes the grid only when f_bln_guardarFormulario
        ' returns True, so a failed save keeps the user in the form with lbl_mensaje shown.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion _
           Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicionDuplicar Then
            If f_bln_guardarFormulario() Then
                ' Raises the inherited grid event with command name guardarRegistro and an empty
                ' argument; the search branch uses ActualizaGrilla with a filter as argument
                ' instead.
                MyBase.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
                ' Registers the button as an asynchronous postback control on the master page
                ' ScriptManager with id scm_general, so the master page must contain a
                ' ScriptManager under that id.
                CType(Page.Master.FindControl("scm_general"), ScriptManager).RegisterAsyncPostBackControl(imbGuardar)
            End If 'Si no se guardo bien no se sale del modo edición
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnBusqueda Then
            ' In search mode the button applies the filter: f_str_obtenerFiltro turns the current
            ' search fields into a condition string that travels as the command argument.
            MyBase.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
            CType(Page.Master.FindControl("scm_general"), ScriptManager).RegisterAsyncPostBackControl(imbGuardar)
        End If
    End Sub
    ''' <summary>
    ''' Toggling the help checkbox adds or removes the help balloons on every field through the two
    ''' methods of the Bocadillo region.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            'muestra el texto de ayuda
            establecerToolTipAyuda()
        Else
            'quita la ayuda emergente
            quitarToolTipAyuda()
        End If

    End Sub
    ''' <summary>
    ''' Called once from Page_Load. It fills label texts from resources, sets which decimal
    ''' separator the numeric boxes accept, narrows lookup lists from the query string and from the
    ''' signed-in user's third party, and then applies the company's field visibility and the
    ''' cost-centre requirement. Each lookup filter is set before that lookup's s_enlazar call, so
    ''' the filter is in place when the list is bound.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_id_centroCosto.Text = Resources.res_metadata.equ_equipo_id_centroCosto
        ' Third party tied to the current user in the current company. A value above zero
        ' restricts the branch, equipment, third-party and service lookups further down.
        Dim a_int_idTercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        lbl_equipo.Text = Resources.res_metadata.equ_equipo_equipo
        lbl_equipo_codigo.Text = Resources.res_metadata.equ_equipo_equipo_codigo
        lbl_id_catalogo_equipo.Text = Resources.res_metadata.equ_equipo_id_catalogo_equipo
        lbl_id_sistema.Text = Resources.res_metadata.equ_equipo_id_sistema
        lbl_id_sucursal.Text = Resources.res_metadata.equ_equipo_id_sucursal
        lbl_id_zona.Text = Resources.res_metadata.equ_equipo_id_zona
        lbl_id_versionEquipo.Text = Resources.res_metadata.equ_equipo_id_versionequipo
        lbl_id_tercero_comprador.Text = Resources.res_metadata.equ_equipo_id_tercero_comprador
        lbl_id_tercero.Text = Resources.res_metadata.equ_equipo_id_tercero
        lbl_id_tercero_servicio.Text = Resources.res_metadata.equ_equipo_id_tercero_servicio
        lbl_equipo_serial.Text = Resources.res_metadata.equ_equipo_equipo_serial
        lbl_nombreContacto.Text = Resources.res_metadata.equ_equipo_nombrecontacto
        lbl_telefonoContacto.Text = Resources.res_metadata.equ_equipo_telefonocontacto
        lbl_ubicacion.Text = Resources.res_metadata.equ_equipo_ubicacion
        lbl_observaciones.Text = Resources.res_metadata.equ_equipo_observaciones
        lbl_fechaPuestaMarcha_fh.Text = Resources.res_metadata.equ_equipo_fechapuestamarcha_fh
        lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff
        lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff
        lbl_horasGarantia.Text = Resources.res_metadata.equ_equipo_horasgarantia
        ' The numeric boxes accept the current culture's currency decimal separator. When that
        ' separator is a comma, the box also gets the pulsaNumero key handler from the page
        ' script; with a dot separator no handler is attached. The same pattern repeats for hour
        ' meter, average hours and cost.
        ftb_horasGarantia.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horasGarantia.ValidChars = "," Then
            txt_horasGarantia.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_ultimaLectura_fh.Text = Resources.res_metadata.equ_equipo_ultimalectura_fh
        lbl_horometroActual.Text = Resources.res_metadata.equ_equipo_horometroactual
        ftb_horometroActual.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometroActual.ValidChars = "," Then
            txt_horometroActual.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_promedioHoras.Text = Resources.res_metadata.equ_equipo_promediohoras
        ftb_promedioHoras.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_promedioHoras.ValidChars = "," Then
            txt_promedioHoras.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        ' This label text is looked up by resource file name and key through
        ' f_str_textoDesdeArchivoRecurso rather than through a typed resource property.
        lbl_id_estadoEquipo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_estadoequipo")
        lbl_costo.Text = Resources.res_metadata.equ_equipo_costo
        ftb_costo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' The upper-bound cost box used in search accepts the same separator as the main cost box.
        ftb_costo_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_fechaImportacion_ff.Text = Resources.res_metadata.equ_equipo_fechaimportacion_ff
        lbl_garantiaCancelada.Text = Resources.res_metadata.equ_equipo_garantiacancelada
        'inicializar validation summary
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        'inicializar Botones
        btiSerieNumero.OnClientClick = "callServerSerial();return false;"

        'longitud de Campos (Caracteres maximos)
        txt_observaciones.a_int_maxLength = capadatos.samm_datos.columnas.f_int_tamanoColumna("equ_equipo", "observaciones")
        'Agrupacion Validadores (Validation Group)
        txt_observaciones.a_str_grupoValidacion = "form"
        'Cargar catalogo_equipo dependiendo del Url
        If Not Request.QueryString("t") = "" Then
            ' Query string t filters the catalog lookup by sub-type only when it parses as an
            ' integer. For example, t=5 gives the filter cat_catalogo_equipo_id_subTipoCatalogo=5,
            ' while a non-numeric t leaves the catalog list unfiltered.
            Dim a_int_subTipoCatalogo As Integer
            If Integer.TryParse(Request.QueryString("t"), a_int_subTipoCatalogo) Then
                bus_catalogo_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=" & a_int_subTipoCatalogo
            End If
        End If
        If Not Request.QueryString("e") = "" Then
            ' With e=a the buyer lookup only lists third parties flagged esempresapropia=1. The
            ' same query value makes the buyer required in s_controlesEdicion.
            If Request.QueryString("e") = "a" Then
                bus_tercero_comprador.a_str_filtros = "  esempresapropia=1 "
            End If
        End If
        ' The buyer and catalog lookups are bound whether or not a filter was set above.
        bus_tercero_comprador.s_enlazar()
        bus_catalogo_equipo.s_enlazar()
        lbl_id_equipo.Text = Resources.res_metadata.equ_equipo_equipo_padre
        chk_personalizarCMM.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "autoGenCMM")
        chk_personalizarCMM.Attributes("onclick") = "javascript:f_deshabilitartxt('" + chk_personalizarCMM.ClientID + "','" + txt_equipo.ClientID + "','" + chk_personalizarCMM.Text + "','" + hid_nombre.ClientID + "');"
        'Cargar sucursal y terceros Actuales
        Dim a_bol_esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual)
        Dim a_bol_esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual)
        ' Only users tied to a third party get these four lookups filtered and bound here; for
        ' other users this method binds none of them. If the role is neither client nor provider,
        ' the service lookup is bound with no filter.
        If a_int_idTercero > 0 Then
            If a_bol_esCliente Then
                'EnBloque: cargar Tercero Servicio
                bus_tercero_servicio.a_str_filtros = "esCliente = 1"
            ElseIf a_bol_esProveedor Then
                bus_tercero_servicio.a_str_filtros = "esProveedor = 1"
            End If
            ' Branch and equipment lists are narrowed to the user's third party, and the id filter
            ' makes the third-party lookup list only that party's own record.
            bus_sucursal.a_str_filtros = "id_tercero=" & a_int_idTercero
            bus_equipo.a_str_filtros = "id_tercero=" & a_int_idTercero
            bus_tercero.a_str_filtros = "id=" & a_int_idTercero
            bus_sucursal.s_enlazar()
            bus_equipo.s_enlazar()
            bus_tercero.s_enlazar()
            bus_tercero_servicio.s_enlazar()
        End If
        ' Company field visibility is applied first, then the cost-centre requirement taken from
        ' column metadata.
        s_ocultarSeleccionados()
        s_validarObligatorios()
    End Sub
    ''' <summary>
    ''' Reads the column metadata of equ_equipo and acts only on the id_centroCosto row. When its
    ''' requerido value is 0, the cost-centre lookup becomes optional and its label gets the plain
    ''' lbl class. Any other requerido value, and every other row, leaves the controls as they were.
    ''' </summary>
    Private Sub s_validarObligatorios()
        For Each row As DataRow In capadatos.samm_datos.columnas.f_dtt_columnas("equ_equipo").Rows
            If row("columna") = "id_centroCosto" Then
                If Not row("requerido") <> 0 Then
                    'Se requiere que no este validado
                    bus_centroCosto.a_bln_obligatorio = False
                    lbl_id_centroCosto.CssClass = "lbl"
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies per-state styling after the base class has done its own state change. Three
    ''' independent checks run in order. View mode gives _blo classes and hides the serial button
    ''' and the name checkbox. Search mode clears the form and shows the range controls with _bus
    ''' classes. Edit or duplicate-edit makes the fields editable. Because the duplicate branch
    ''' clears the selected id, everything after it in the edit block treats the form as a new
    ''' record.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnVisualizacion Then
            ' In view mode the range controls are hidden and the required flags removed, so a
            ' read-only form cannot fail validation.
            s_ocultarControlesBusqueda()
            'campos
            s_quitarPropiedadesEdicion()
            txt_equipo.CssClass = "txt_formulario_blo"
            txt_equipo_codigo.CssClass = "txt_formulario_blo"
            bus_catalogo_equipo.CssClass = "_blo"
            bus_sistema.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            bus_versionEquipo.CssClass = "_blo"
            bus_tercero_comprador.CssClass = "_blo"
            bus_tercero.CssClass = "_blo"
            bus_tercero_servicio.CssClass = "_blo"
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
            txt_costo.CssClass = "txt_precio_blo"
            fec_fechaImportacion_ff.CssClass = "txt_fecha_blo"
            fec_fechaImportacion_ff.CssClassHora = "txt_hora_blo"
            txt_garantiaCancelada.CssClass = "txt_formulario_blo"
            btiSerieNumero.Visible = False
            bus_estadoEquipo.a_bol_deshabilitar = False
            bus_equipo.CssClass = "_blo"
            chk_personalizarCMM.Visible = False
        End If
        If MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnBusqueda Then
            ' Search starts from empty fields; a value left over from a loaded record would
            ' otherwise become a filter in f_str_obtenerFiltro.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_equipo.CssClass = "txt_formulario_bus"
            txt_equipo_codigo.CssClass = "txt_formulario_bus"
            bus_catalogo_equipo.CssClass = "_bus"
            bus_equipo.CssClass = "_bus"
            bus_sistema.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            bus_versionEquipo.CssClass = "_bus"
            bus_tercero_comprador.CssClass = "_bus"
            bus_tercero.CssClass = "_bus"
            bus_tercero_servicio.CssClass = "_bus"
            bus_estadoEquipo.CssClass = "_bus"
            bus_centroCosto.CssClass = "_bus"
            txt_equipo_serial.CssClass = "txt_formulario_bus"
            txt_nombreContacto.CssClass = "txt_formulario_bus"
            ' Serial entry is re-enabled for searching, even when s_enlazar disabled it because
            ' the profile lacks the modificarSerial functionality.
            txt_equipo_serial.Enabled = True
            btiSerieNumero.Enabled = True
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
            txt_costo.CssClass = "txt_precio_bus"
            fec_fechaImportacion_ff.CssClass = "txt_fecha_bus"
            fec_fechaImportacion_ff.CssClassHora = "txt_hora_bus"
            txt_garantiaCancelada.CssClass = "txt_formulario_bus"
            btiSerieNumero.Visible = False
            chk_personalizarCMM.Visible = False
            bus_estadoEquipo.a_bol_deshabilitar = False
            ' Edit mode replaces the cost box's allowed characters with f_str_validarCaracteres,
            ' so search restores the plain culture separator.
            ftb_costo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If
        If MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion _
         Or MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicionDuplicar Then
            If MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicionDuplicar Then
                ' Duplicating record 42 stores 42 in a_int_idRegistroDuplicarEquipo and sets both
                ' the inherited duplicate id and the selected id to 0. f_bln_guardarFormulario
                ' then builds a new equ_equipo, so the copy is inserted instead of overwriting
                ' record 42.
                Me.a_int_idRegistroDuplicarEquipo = MyBase.a_int_idRegistroSeleccionado
                MyBase.a_int_idRegistroDuplicar = 0
                MyBase.a_int_idRegistroSeleccionado = 0
            End If
            ' The equipment state lookup is locked for existing records and open for new ones,
            ' which now includes duplicates.
            If MyBase.a_int_idRegistroSeleccionado > 0 Then
                bus_estadoEquipo.a_bol_deshabilitar = True
            Else
                bus_estadoEquipo.a_bol_deshabilitar = False
            End If
            s_ocultarControlesBusqueda()
            ' Makes the zone required, and also the buyer when e=a. It then sets the branch
            ' lookup's recursive flag depending on whether a third party is chosen.
            s_controlesEdicion()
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
            bus_equipo.CssClass = ""
            bus_tercero_servicio.CssClass = ""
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
            txt_costo.CssClass = "txt_precio"
            fec_fechaImportacion_ff.CssClass = "txt_fecha"
            fec_fechaImportacion_ff.CssClassHora = "txt_hora"
            txt_garantiaCancelada.CssClass = "txt_formulario"
            btiSerieNumero.Visible = True
            ' While editing, the cost box accepts the characters given by f_str_validarCaracteres
            ' instead of only the culture separator.
            ftb_costo.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            ' New records may pick third party and branch freely. For an existing record,
            ' s_enlazar decides from f_str_equipoAptoMontar whether they stay locked.
            If a_int_idRegistroSeleccionado < 1 Then
                bus_tercero.a_bol_deshabilitar = False
                bus_sucursal.a_bol_deshabilitar = False
            End If
            chk_personalizarCMM.Visible = True
            ' The name checkbox is ticked only for new records, whose name s_almacenarCMM
            ' generates after saving. Existing records start with it unticked and keep their typed
            ' name.
            If a_int_idRegistroSeleccionado = 0 Then
                chk_personalizarCMM.Checked = True
            Else
                chk_personalizarCMM.Checked = False
            End If
            If chk_personalizarCMM.Checked Then
                txt_equipo.Enabled = False
                ' hid_nombre holds a stored or generated name. When it is empty, the disabled name
                ' box shows the checkbox caption as a placeholder; when a name exists, the box is
                ' blanked instead.
                If hid_nombre.Value = "" Then
                    txt_equipo.Text = chk_personalizarCMM.Text
                Else
                    txt_equipo.Text = ""
                End If
            End If
        End If
        'Elementos antes de guardar
        If MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicionDuplicar Then
            ' For duplicates, the serial box and button are enabled after all other state
            ' handling. A permission lock set by s_enlazar therefore does not carry over to the
            ' copy, whose serial is checked again by f_str_validarSerial on save.
            txt_equipo_serial.Enabled = True
            btiSerieNumero.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets every field to empty, and each lookup to its empty state; date controls use
    ''' Date.MinValue as empty. It also restores the two warranty labels without the month suffix
    ''' added by s_valoresGarantia, and clears hid_nombre so the name placeholder logic sees no
    ''' stored name.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        'campos
        txt_equipo.Text = ""
        txt_equipo_codigo.Text = ""
        bus_catalogo_equipo.s_limpiar()
        bus_sistema.s_limpiar()
        bus_sucursal.s_limpiar()
        bus_zona.s_limpiar()
        bus_versionEquipo.s_limpiar()
        bus_equipo.s_limpiar()
        bus_tercero_comprador.s_limpiar()
        bus_tercero.s_limpiar()
        bus_estadoEquipo.s_limpiar()
        bus_centroCosto.s_limpiar()
        bus_tercero_servicio.s_limpiar()
        txt_equipo_serial.Text = ""
        txt_equipo_serial.Enabled = True
        btiSerieNumero.Enabled = True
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
        txt_costo.Text = ""
        fec_fechaImportacion_ff.FechaSeleccionada = Date.MinValue
        txt_garantiaCancelada.Text = ""
        'mensajes
        lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff
        lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff
        lbl_mensaje.Text = ""
        txt_equipo_serial.Attributes("onchange") = ""
        hid_nombre.Value = ""

        'Valores No obligatorios y obtenidos de otros valores
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        ' The branch list is cleared and rebound with a_bol_recursivoTodoelArbol off, the same
        ' starting point that s_autocompletarDesdeTercero uses.
        bus_sucursal.s_limpiar()
        bus_sucursal.s_enlazar()
    End Sub


    ''' <summary>
    ''' Controles de la pagina que ya han sido ocultados,
    ''' estos pueden evitar la validación
    ''' </summary>
    Private Sub s_ocultarSeleccionados()
        ' The company's gen_config row with module param and config CamposEquipos holds, in valor,
        ' a comma-separated list of field positions that stay visible. Positions 0 to 10 map to
        ' zone, buyer, service party, factory warranty date, warranty hours, cost, import date,
        ' contact name, contact phone, observations and cost centre. Any position missing from the
        ' list hides that field.
        Dim a_dtt_perfil As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & samm_web.web.f_str_empresaActual & "and config='CamposEquipos'", "eid", "valor", samm_web.web.f_str_empresaActual)

        ' With no config row nothing changes, so every field keeps its current visibility. Only
        ' the first matching row is read. For example, valor 0,2,5 keeps zone, service party and
        ' cost visible and hides the other eight fields.
        If a_dtt_perfil.Rows.Count > 0 Then
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 0) Then
                lbl_id_zona.Visible = False
                bus_zona.Visible = False
                'cargar valores por defecto
                If bus_zona.a_bln_obligatorio And Me.bus_zona.ValorSeleccionado = -1 Then
                    bus_zona.ValorSeleccionado = 0
                End If
            Else
                lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If
            'ID_Tercero_Comprador
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 1) Then
                lbl_id_tercero_comprador.Visible = False
                bus_tercero_comprador.Visible = False
                'cargar valores por defecto
                If bus_tercero_comprador.a_bln_obligatorio And Me.bus_tercero_comprador.ValorSeleccionado = -1 Then
                    bus_tercero_comprador.ValorSeleccionado = 0
                End If
            Else
                lbl_id_tercero_comprador.Visible = True
                bus_tercero_comprador.Visible = True
            End If
            'ID_Tercero_Servicio
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 2) Then
                lbl_id_tercero_servicio.Visible = False
                bus_tercero_servicio.Visible = False
                'cargar valores por defecto
                If bus_tercero_servicio.a_bln_obligatorio And Me.bus_tercero_servicio.ValorSeleccionado = -1 Then
                    bus_tercero_servicio.ValorSeleccionado = 0
                End If
            Else
                lbl_id_tercero_servicio.Visible = True
                bus_tercero_servicio.Visible = True
            End If
            'id_vencimientoGarantiaFabrica_ff
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 3) Then
                lbl_vencimientoGarantiaFabrica_ff.Visible = False
                fec_vencimientoGarantiaFabrica_ff.Visible = False
                'cargar valores por defecto
                If fec_vencimientoGarantiaFabrica_ff.a_bln_obligatorio And Me.fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada = CDate("01/01/1900 ")
                End If
            Else
                lbl_vencimientoGarantiaFabrica_ff.Visible = True
                fec_vencimientoGarantiaFabrica_ff.Visible = True
            End If
            'id_horasGarantia
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 4) Or Not lbl_horasGarantia.Visible Then
                lbl_horasGarantia.Visible = False
                txt_horasGarantia.Visible = False
                'cargar valores por defecto
                If lbl_horasGarantia.CssClass = "lblobligatorio" And Me.txt_horasGarantia.Text = "" Then
                    txt_horasGarantia.Text = " "
                End If
            Else
                lbl_horasGarantia.Visible = True
                txt_horasGarantia.Visible = True
            End If
            'id_costo
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 5) Then
                lbl_costo.Visible = False
                txt_costo.Visible = False
                'cargar valores por defecto
                If lbl_costo.CssClass = "lblobligatorio" And Me.txt_costo.Text = "" Then
                    txt_costo.Text = " "
                End If
            Else
                lbl_costo.Visible = True
                txt_costo.Visible = True
            End If
            'id_fechaImportacion_ff
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 6) Then
                lbl_fechaImportacion_ff.Visible = False
                fec_fechaImportacion_ff.Visible = False
                'cargar valores por defecto
                If fec_fechaImportacion_ff.a_bln_obligatorio And Me.fec_fechaImportacion_ff.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechaImportacion_ff.FechaSeleccionada = CDate("01/01/1900 ")
                End If
            Else
                lbl_fechaImportacion_ff.Visible = True
                fec_fechaImportacion_ff.Visible = True
            End If
            'id_telefonoContacto
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 8) Then
                lbl_telefonoContacto.Visible = False
                txt_telefonoContacto.Visible = False
                'cargar valores por defecto
                If lbl_telefonoContacto.CssClass = "lblobligatorio" And Me.txt_telefonoContacto.Text = "" Then
                    txt_telefonoContacto.Text = " "
                End If
            Else
                lbl_telefonoContacto.Visible = True
                txt_telefonoContacto.Visible = True
            End If
            'id_nombreContacto
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 7) Then
                lbl_nombreContacto.Visible = False
                txt_nombreContacto.Visible = False
                'cargar valores por defecto
                If lbl_nombreContacto.CssClass = "lblobligatorio" And Me.txt_nombreContacto.Text = "" Then
                    txt_nombreContacto.Text = " "
                End If
            Else
                lbl_nombreContacto.Visible = True
                txt_nombreContacto.Visible = True
            End If
            'id_observaciones
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 9) Then
                lbl_observaciones.Visible = False
                txt_observaciones.Visible = False
                'cargar valores por defecto
                If lbl_observaciones.CssClass = "lblobligatorio" And Me.txt_observaciones.Texto = "" Then
                    txt_observaciones.Texto = " "
                End If
            Else
                lbl_observaciones.Visible = True
                txt_observaciones.Visible = True
            End If
            ' The cost centre gets no placeholder value; whether it is required comes from
            ' s_validarObligatorios.
            If f_bln_ocultarCampo(a_dtt_perfil.Rows.Item(0)("valor"), 10) Then
                lbl_id_centroCosto.Visible = False
                bus_centroCosto.Visible = False
            Else
                lbl_id_centroCosto.Visible = True
                bus_centroCosto.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True, meaning hide, when p_str_nombreCampo is not one of the comma-separated items.
    ''' The integer passed in becomes its digit text, and each item must match it exactly. For
    ''' 0,1,10, positions 1 and 10 are found and position 3 is not. An item with a leading space
    ''' does not match, and an empty list hides every field.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        For Each a_str_campo As String In p_str_campo.Split(","c)
            If p_str_nombreCampo = a_str_campo Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Establece el Foco sobre el primer control
    ''' del panel.
    ''' </summary>
    ''' <remarks>Se debe sobreescribir esta función dependiendo del
    ''' panel.</remarks>
    Public Overrides Sub Focus()
        ' The base Focus runs first; then the client focus moves to the equipment name box, the
        ' first field of this panel.
        MyBase.Focus()
        SetFocus(txt_equipo.ClientID)
    End Sub
    ''' <summary>
    ''' Carga los Datos de un registro en los Controles del Formulario
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Loads one equipment record into the form and picks the form state; ids of 0 or less load
        ' nothing and only clear the message. An editable record gives each lookup its id. A
        ' record that is not editable loads display names with f_str_enlazarAuxiliares, and each
        ' lookup only shows that text. The method ends by locking or freeing third party and
        ' branch, then reapplying the catalog rules.
        If p_int_idRegistro > 0 Then
            'contiene el objeto registro que va cargar el formulario
            Dim a_obj_elemento As New samm_datos.equ_equipo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            'Guarda el id del elemento que esta seleccionado
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid is what f_bol_registroEditable receives, so it is stored before the
            ' editability check.
            Me.a_str_uid = a_obj_elemento.f_str_getUid
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "equ_equipo")
            If Not m_bol_registroEditable Then
                a_obj_elemento.f_str_enlazarAuxiliares()
            End If
            'Cargar los datos en los controles
            txt_equipo.Text = a_obj_elemento.a_str_equipo
            ' hid_nombre keeps the stored name; s_cambiarEstadoControles reads it to decide the
            ' name box placeholder.
            hid_nombre.Value = a_obj_elemento.a_str_equipo
            txt_equipo_codigo.Text = a_obj_elemento.a_str_equipo_codigo
            If m_bol_registroEditable Then
                bus_catalogo_equipo.ValorSeleccionado = a_obj_elemento.a_int_id_catalogo_equipo
                bus_catalogo_equipo.a_str_texto = ""
            Else
                bus_catalogo_equipo.a_str_texto = a_obj_elemento.a_str_catalogo_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_equipo.ValorSeleccionado = a_obj_elemento.a_int_id_equipo
                bus_equipo.a_str_texto = ""

            Else
                bus_equipo.a_str_texto = a_obj_elemento.a_str_equipo_aux
            End If
            If m_bol_registroEditable Then
                bus_sistema.ValorSeleccionado = a_obj_elemento.a_int_id_sistema
                bus_sistema.a_str_texto = ""
            Else
                bus_sistema.a_str_texto = a_obj_elemento.a_str_sistema_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero.ValorSeleccionado = a_obj_elemento.a_int_id_tercero
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = a_obj_elemento.a_str_tercero_aux
            End If
            ' Runs after the third party is set and before the branch, so the branch list is
            ' already filtered to that party when the stored branch is selected.
            s_autocompletarDesdeTercero()
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = a_obj_elemento.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
            Else
                bus_sucursal.a_str_texto = a_obj_elemento.a_str_sucursal_aux
            End If
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = a_obj_elemento.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = a_obj_elemento.a_str_zona_aux
            End If
            If m_bol_registroEditable Then
                bus_versionEquipo.ValorSeleccionado = a_obj_elemento.a_int_id_versionEquipo
                bus_versionEquipo.a_str_texto = ""
            Else
                bus_versionEquipo.a_str_texto = a_obj_elemento.a_str_versionEquipo_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_comprador.ValorSeleccionado = a_obj_elemento.a_int_id_tercero_comprador
                bus_tercero_comprador.a_str_texto = ""
            Else
                bus_tercero_comprador.a_str_texto = a_obj_elemento.a_str_tercero_comprador_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_servicio.ValorSeleccionado = a_obj_elemento.a_int_id_tercero_servicio
                bus_tercero_servicio.a_str_texto = ""
            Else
                bus_tercero_servicio.a_str_texto = a_obj_elemento.a_str_tercero_servicio_aux
            End If
            If m_bol_registroEditable Then
                bus_estadoEquipo.ValorSeleccionado = a_obj_elemento.a_int_id_estadoEquipo
                bus_estadoEquipo.a_str_texto = ""
            Else
                bus_estadoEquipo.a_str_texto = a_obj_elemento.a_str_estadoEquipo_aux
            End If
            If m_bol_registroEditable Then
                bus_centroCosto.ValorSeleccionado = a_obj_elemento.a_int_id_centroCosto
                bus_centroCosto.a_str_texto = ""

            Else
                bus_centroCosto.a_str_texto = a_obj_elemento.a_str_centroCosto_aux
            End If
            txt_equipo_serial.Text = a_obj_elemento.a_str_equipo_serial
            ' Schedules the client setserial function for the serial box; see setSerial.
            setSerial()
            txt_nombreContacto.Text = a_obj_elemento.a_str_nombreContacto
            txt_telefonoContacto.Text = a_obj_elemento.a_str_telefonoContacto
            txt_ubicacion.Texto = a_obj_elemento.a_str_ubicacion
            txt_observaciones.Texto = a_obj_elemento.a_str_observaciones
            fec_fechaPuestaMarcha_fh.FechaSeleccionada = a_obj_elemento.a_dat_fechaPuestaMarcha_fh
            fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada = a_obj_elemento.a_dat_vencimientoGarantiaFabrica_ff
            fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada = a_obj_elemento.a_dat_vencimientoGarantiaDistribuidor_ff
            ' Numbers use the F format of the current culture. With two decimal digits, 1234.5
            ' shows as 1234.50, or as 1234,50 under a comma-decimal culture.
            txt_horasGarantia.Text = String.Format("{0:F}", a_obj_elemento.a_dbl_horasGarantia)
            fec_ultimaLectura_fh.FechaSeleccionada = a_obj_elemento.a_dat_ultimaLectura_fh
            txt_horometroActual.Text = String.Format("{0:F}", a_obj_elemento.a_dbl_horometroActual)
            txt_promedioHoras.Text = String.Format("{0:F}", a_obj_elemento.a_dbl_promedioHoras)
            ' Cost is formatted with F, then with FormatCurrency using the culture's currency
            ' digits, which adds group separators and the currency symbol that
            ' f_str_AgregarformatoMoneda then cuts off.
            txt_costo.Text = f_str_AgregarformatoMoneda(String.Format("{0:F}", a_obj_elemento.a_dbl_costo), Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            fec_fechaImportacion_ff.FechaSeleccionada = a_obj_elemento.a_dat_fechaImportacion_ff
            txt_garantiaCancelada.Text = a_obj_elemento.a_str_garantiaCancelada
            'se mira si el registro puede ser editado por el usuario
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnVisualizacion
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnVisualizacion
            End If
            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion And p_int_idRegistro > 0 Then
                ' Editing the serial of an existing record requires an active modificarSerial
                ' functionality on the current profile. Without it, both the serial box and its
                ' generator button are disabled.
                Dim a_dtt_configuraciones As DataTable = samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("active=1 and id_perfil=" & samm_web.web.f_str_rolActual & "  and gui_funcionalidad_nombreComando='modificarSerial'", "id", "id", samm_web.web.f_str_empresaActual("seg_perfil_funcionalidad"))
                If a_dtt_configuraciones.Rows.Count > 0 Then
                    txt_equipo_serial.Enabled = True
                    btiSerieNumero.Enabled = True
                Else
                    txt_equipo_serial.Enabled = False
                    btiSerieNumero.Enabled = False
                End If
            End If
            ' f_str_equipoAptoMontar returns the mounting status of this equipment. Third party
            ' and branch stay editable only when that status is EquiposNuevosConstruction or
            ' empty; any other status locks both lookups.
            Dim a_str_aptoMontaje As String = samm_logica.Equipo.f_str_equipoAptoMontar(a_obj_elemento.a_int_id, samm_web.web.f_str_empresaActual("equ_equipo"))
            If a_str_aptoMontaje = samm_logica.enu_estadoEquipo.EquiposNuevosConstruction.ToString Or a_str_aptoMontaje = "" Then
                'tercero y Sucursal habilitador
                bus_sucursal.a_bol_deshabilitar = False
                bus_tercero.a_bol_deshabilitar = False
            Else
                bus_sucursal.a_bol_deshabilitar = True
                bus_tercero.a_bol_deshabilitar = True
            End If

            ' Reapplies catalog-driven visibility, hour-meter fields, version list and warranty
            ' labels. s_seleccionarCatalogoEquipo does nothing unless the state chosen above is
            ' EnEdicion.
            s_seleccionarCatalogoEquipo()
        End If
        lbl_mensaje.Text = ""
    End Sub

    ''' <summary>
    ''' FormatCurrency formats the value with the culture's currency symbol, group separators and
    ''' the given number of digits, and Substring(1) removes the first character. With a leading
    ''' dollar symbol and two digits, 1234.5 becomes $1,234.50 and the result is 1,234.50.
    ''' </summary>
    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, ByVal p_int_numero_digitos As Integer) As String
        Return FormatCurrency(a_str_valor, p_int_numero_digitos).Substring(1)
    End Function
    ''' <summary>
    ''' Guardar los Datos del formulario en la base de datos
    ''' </summary>
    ''' <returns>Retorna False si no se pudo Guardar
    ''' o no contiene un identificador de Objeto
    ''' </returns>
    Public Function f_bln_guardarFormulario() As Boolean
        'Declaraciones
        Dim a_obj_contrato As New samm_logica.Contrato
        ' Returns True only when no step wrote to lbl_mensaje. The steps run in a fixed order:
        ' load or create the data object, validate the serial, copy lookups and fields, validate
        ' dates and the hour meter, then register a movement or insert and update, and finally
        ' store the name. An error string from the data layer is raised as an exception, while
        ' validation failures return False with a message.
        Dim a_data_elemento As samm_datos.equ_equipo
        Dim a_str_error As String = ""
        ' Becomes True when the branch, the third party or the hour-meter reading differs from the
        ' stored record. It routes the save through f_str_regMovimiento instead of the plain
        ' insert and update.
        Dim a_bol_editadoSucursal As Boolean = False
        ' True once f_str_horometroValido accepts the reading. While it is False, the save shows
        ' horometroInvalido instead of storing the record.
        Dim a_bol_horometro As Boolean = False
        'a obtener el objeto de base de datos
        If Me.a_int_idRegistroSeleccionado > 0 Then
            ' An existing id loads the stored record, so any field not assigned below keeps its
            ' stored value. Otherwise a new object is built for insertion.
            a_data_elemento = New samm_datos.equ_equipo(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Else
            'en caso de insertar
            a_data_elemento = New samm_datos.equ_equipo(samm_web.web.f_int_usuarioActual)
        End If
        'inicializar los Valores del objeto de Base de Datos.
        a_data_elemento.a_str_equipo_codigo = txt_equipo_codigo.Text
        ' f_str_validarSerial returns an empty string when the serial is accepted for this record
        ' and company. Any other text is shown after the serialNoValido message and stops the save
        ' before anything is written.
        Dim p_str_datosCMM As String = samm_logica.Equipo.f_str_validarSerial(a_int_idRegistroSeleccionado, txt_equipo_serial.Text, samm_web.web.f_str_empresaActual("equ_equipo"))
        If p_str_datosCMM = "" Then
            a_data_elemento.a_str_equipo_serial = txt_equipo_serial.Text
            lbl_mensaje.Text = ""
            lbl_mensaje.Visible = False
        Else
            lbl_mensaje.Text = Resources.res_mensajes.serialNoValido & ":<br/> " & p_str_datosCMM
            lbl_mensaje.Visible = True
            Return False
        End If
        ' -1 means the lookup has no selection, so the data object keeps its stored value instead
        ' of being cleared. The same rule holds for every lookup below.
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_catalogo_equipo = bus_catalogo_equipo.ValorSeleccionado
        End If
        If bus_sistema.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_sistema = bus_sistema.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            ' The stored branch is compared before it is overwritten; this comparison is how a
            ' change of branch is detected.
            If bus_sucursal.ValorSeleccionado <> a_data_elemento.a_int_id_sucursal Then
                a_bol_editadoSucursal = True
            End If
            a_data_elemento.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If
        If bus_equipo.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_equipo = bus_equipo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        If bus_versionEquipo.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_versionEquipo = bus_versionEquipo.ValorSeleccionado
        End If
        If bus_tercero_comprador.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_tercero_comprador = bus_tercero_comprador.ValorSeleccionado
        End If
        If bus_estadoEquipo.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_estadoEquipo = bus_estadoEquipo.ValorSeleccionado
        End If
        If bus_centroCosto.ValorSeleccionado <> -1 Then
            a_data_elemento.a_int_id_centroCosto = bus_centroCosto.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado <> -1 Then
            ' Same comparison for the third party: a different owner also counts as a movement.
            If bus_tercero.ValorSeleccionado <> a_data_elemento.a_int_id_tercero Then
                a_bol_editadoSucursal = True
            End If
            a_data_elemento.a_int_id_tercero = bus_tercero.ValorSeleccionado
        End If
        ' The service party is copied only for ids above zero, so -1 and 0 both leave the stored
        ' value. Any text from f_str_validarContacto stays in lbl_mensaje, so the final check
        ' returns False and imbGuardar_Click keeps the form in edit mode while showing it.
        If bus_tercero_servicio.ValorSeleccionado > 0 Then
            a_data_elemento.a_int_id_tercero_servicio = bus_tercero_servicio.ValorSeleccionado
            'Ingresar el tercero de servicio como contacto si no lo esta
            Dim a_str_contactoExistente As String = samm_logica.Tercero.f_str_validarContacto(a_data_elemento.a_int_id_tercero_servicio, samm_web.web.f_str_empresaActual("ter_contacto"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual)
            If a_str_contactoExistente <> "" Then
                lbl_mensaje.Text &= "<br/>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "nuevoUsuario") & ": " & a_str_contactoExistente
            End If
        End If
        a_data_elemento.a_str_nombreContacto = txt_nombreContacto.Text
        a_data_elemento.a_str_telefonoContacto = txt_telefonoContacto.Text
        a_data_elemento.a_str_ubicacion = txt_ubicacion.Texto
        a_data_elemento.a_str_observaciones = txt_observaciones.Texto
        ' A blank commissioning date is saved as the current moment.
        If fec_fechaPuestaMarcha_fh.Texto = "" Then
            a_data_elemento.a_dat_fechaPuestaMarcha_fh = DateTime.Now
        Else
            a_data_elemento.a_dat_fechaPuestaMarcha_fh = fec_fechaPuestaMarcha_fh.FechaSeleccionada
        End If
        'validaciones de fechas
        If fec_fechaPuestaMarcha_fh.FechaSeleccionada > DateAndTime.Now Or fec_ultimaLectura_fh.FechaSeleccionada > DateAndTime.Now Then
            lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechasFuturas")
            lbl_mensaje.Visible = True
            Return False
        Else
            ' An unset last-reading date, equal to CDate(Nothing) (1 January of year 1), is
            ' replaced on the control by now but not copied to the record here. A set date is
            ' copied only when the field is visible, and a reading dated before commissioning
            ' stops the save with FechaUltimaMenor.
            If fec_ultimaLectura_fh.ToString = "" Or fec_ultimaLectura_fh.FechaSeleccionada = CDate(Nothing) Then
                fec_ultimaLectura_fh.FechaSeleccionada = DateTime.Now
            Else
                If fec_ultimaLectura_fh.Visible = True Then
                    a_data_elemento.a_dat_ultimaLectura_fh = fec_ultimaLectura_fh.FechaSeleccionada
                    If fec_ultimaLectura_fh.FechaSeleccionada < fec_fechaPuestaMarcha_fh.FechaSeleccionada Then
                        lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "FechaUltimaMenor")
                        lbl_mensaje.Visible = True
                        Return False
                    End If
                End If
            End If

            ' Warranty and import dates are copied only when their text is not blank; a blank box
            ' keeps the stored value.
            If fec_vencimientoGarantiaFabrica_ff.Texto <> "" Then
                a_data_elemento.a_dat_vencimientoGarantiaFabrica_ff = fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada
            End If
            If fec_vencimientoGarantiaDistribuidor_ff.Texto <> "" Then
                a_data_elemento.a_dat_vencimientoGarantiaDistribuidor_ff = fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada
            End If
            ' CDbl reads the text with the current culture, so 12,5 is twelve and a half under a
            ' comma-decimal culture. A blank box stores 0.
            If txt_horasGarantia.Text <> "" Then
                a_data_elemento.a_dbl_horasGarantia = CDbl(txt_horasGarantia.Text)
            Else : a_data_elemento.a_dbl_horasGarantia = 0
            End If
            If txt_horometroActual.Text <> "" Then
                ' A last-reading date of 1 January 1900, or an unset one, is replaced by now
                ' before the reading is checked, so the validation gets a current date in that
                ' case.
                If fec_ultimaLectura_fh.FechaSeleccionada.Date = #1/1/1900# Or fec_ultimaLectura_fh.FechaSeleccionada = CDate(Nothing) Then
                    fec_ultimaLectura_fh.FechaSeleccionada = DateTime.Now
                End If
                ' f_str_horometroValido returns an empty string when the reading is acceptable for
                ' this equipment at that date. An accepted reading that differs from the stored
                ' one also counts as a movement.
                If samm_logica.Equipo.f_str_horometroValido(CDbl(txt_horometroActual.Text), a_data_elemento.a_int_id, fec_ultimaLectura_fh.FechaSeleccionada) = "" Then
                    a_bol_horometro = True
                    If CDbl(txt_horometroActual.Text) <> a_data_elemento.a_dbl_horometroActual Then
                        a_bol_editadoSucursal = True
                    End If
                End If
            Else
                ' With a blank hour-meter box the check is made for a reading of 0.
                If samm_logica.Equipo.f_str_horometroValido(0, a_data_elemento.a_int_id, fec_ultimaLectura_fh.FechaSeleccionada) = "" Then
                    a_bol_horometro = True
                End If
            End If
            If txt_promedioHoras.Text <> "" Then
                a_data_elemento.a_dbl_promedioHoras = CDbl(txt_promedioHoras.Text)
            Else : a_data_elemento.a_dbl_promedioHoras = 0
            End If
            If txt_costo.Text <> "" Then
                a_data_elemento.a_dbl_costo = CDbl(txt_costo.Text)
            Else : a_data_elemento.a_dbl_costo = 0
            End If
            If fec_fechaImportacion_ff.Texto <> "" Then
                a_data_elemento.a_dat_fechaImportacion_ff = fec_fechaImportacion_ff.FechaSeleccionada
            End If
            a_data_elemento.a_str_garantiaCancelada = txt_garantiaCancelada.Text
            ' The insert, update, movement and trace steps all sit inside this branch.
            If a_bol_horometro Then
                'Cargar horometro si es el ultimoHorometro
                If txt_horometroActual.Text <> "" AndAlso samm_logica.Equipo.f_bln_esUltimoHorometro(a_data_elemento, CDbl(txt_horometroActual.Text)) Then
                    a_data_elemento.a_dat_ultimaLectura_fh = fec_ultimaLectura_fh.FechaSeleccionada
                    a_data_elemento.a_dbl_horometroActual = CDbl(txt_horometroActual.Text)
                End If
                'Crear Trazabilidad si se cambio de Cliente de sucursal
                Dim a_obj_trazabilidad As New samm_datos.equ_trazabilidad(samm_web.web.f_int_usuarioActual)
                Dim a_bol_actualizarTrazabilidadInicial As Boolean = False
                ' Movement path. The trace row takes the hour meter only when the last-reading
                ' field is visible and dated after 1900; otherwise the record's last-reading date
                ' becomes now. The row carries that date, or, for a record without an id yet, the
                ' commissioning date and the trazainicial marker. Trace type 7 is set for every
                ' row built here.
                If a_bol_editadoSucursal Then
                    With a_obj_trazabilidad

                        If fec_ultimaLectura_fh.Visible = True AndAlso fec_ultimaLectura_fh.FechaSeleccionada > #1/1/1900# Then
                            If txt_horometroActual.Text <> "" Then
                                .a_dbl_horometro = CDbl(txt_horometroActual.Text)
                            End If
                        Else
                            a_data_elemento.a_dat_ultimaLectura_fh = DateTime.Now
                        End If
                        .a_dat_fecha_ff = a_data_elemento.a_dat_ultimaLectura_fh
                        .a_int_id_equipo = a_data_elemento.a_int_id
                        .a_int_id_sucursal = a_data_elemento.a_int_id_sucursal
                        .a_int_id_tercero = a_data_elemento.a_int_id_tercero
                        .a_int_id_estadoEquipo = a_data_elemento.a_int_id_estadoEquipo
                        .a_int_id_tipoTrazabilidad = 7
                        .a_int_id_equipo_padre = a_data_elemento.a_int_id_equipo
                        'Si a_data_elemento.id = 0
                        If a_data_elemento.a_int_id = 0 Then
                            .a_str_trazabilidad = "trazainicial"
                            .a_dat_fecha_ff = a_data_elemento.a_dat_fechaPuestaMarcha_fh
                        End If
                    End With
                    ' f_str_regMovimiento receives both the trace object and the equipment. Its
                    ' error text, empty on success, decides whether the name is stored and whether
                    ' an exception is raised below.
                    a_str_error = samm_logica.Equipo.f_str_regMovimiento(a_obj_trazabilidad, a_data_elemento, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_equipo"))
                    ' In duplicate mode the copy now has an id, so intermediate rows and equipment
                    ' data are copied from the source id kept in ViewState to the new id.
                    If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicionDuplicar Then
                        'Solo duplicar Intermedias como Kit, Contratos y Visitas
                        samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("equ_equipo", Me.a_int_idRegistroDuplicar, a_data_elemento.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("equ_equipo"), samm_web.web.f_str_licencia(True))
                        'Solo duplicar Intermedias haciendo Logica (Sin Estado)
                        samm_logica.Equipo.f_str_duplicarEquipos(Me.a_int_idRegistroDuplicarEquipo, a_data_elemento.a_int_id, a_data_elemento.a_str_equipo_serial, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
                        ' The selected id briefly points back at the source and the duplicate id
                        ' at the copy; the assignment after the error check then sets the selected
                        ' id to the copy. The name is stored here, and the flag keeps
                        ' s_almacenarCMM from running a second time. The state returns to
                        ' EnEdicion.
                        Me.a_int_idRegistroSeleccionado = Me.a_int_idRegistroDuplicarEquipo
                        Me.a_int_idRegistroDuplicar = a_data_elemento.a_int_id
                        If a_str_error = "" Then
                            s_almacenarCMM(a_data_elemento, a_str_error)
                        End If
                        a_bol_actualizarTrazabilidadInicial = True
                        Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion
                    End If
                Else
                    ' Without a movement, the equipment's trace rows are read in id order. If none
                    ' exist yet, an initial row is created from the commissioning date, the
                    ' current reading and the first active hour-meter cycle. The cycle is 0 when
                    ' no cycle exists. A new equipment is inserted first, so that row is its own.
                    If a_data_elemento.a_int_id = 0 Then a_str_error = a_data_elemento.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_equipo"))
                    Dim dtt_movs As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades(" id_equipo = " & a_data_elemento.a_int_id, "", " id ", samm_web.web.f_str_empresaActual)
                    If dtt_movs.Rows.Count > 0 Then
                        Dim a_int_idTrazainicial As Integer = dtt_movs.Rows(0)("id").ToString
                        Dim a_obj_trazainicial As New capadatos.samm_datos.equ_trazabilidad(a_int_idTrazainicial, samm_web.web.f_int_usuarioActual)
                        a_obj_trazainicial.a_dat_fecha_ff = a_data_elemento.a_dat_ultimaLectura_fh
                    Else
                        Dim a_obj_trazaInicialEquipo As New samm_datos.equ_trazabilidad(samm_web.web.f_int_usuarioActual)
                        Dim dtt_cicloHorometro As DataTable = samm_datos.equ_cicloHorometro.f_dttequ_cicloHorometros("active = 1 and id_equipo = " & a_data_elemento.a_int_id & " ", "", "", samm_web.web.f_str_empresaActual)
                        a_obj_trazaInicialEquipo.a_dat_fecha_ff = a_data_elemento.a_dat_fechaPuestaMarcha_fh
                        a_obj_trazaInicialEquipo.a_int_id_tipoTrazabilidad = 4
                        a_obj_trazaInicialEquipo.a_int_id_sucursal = a_data_elemento.a_int_id_sucursal
                        a_obj_trazaInicialEquipo.a_int_id_tercero = a_data_elemento.a_int_id_tercero
                        a_obj_trazaInicialEquipo.a_int_id_equipo = a_data_elemento.a_int_id
                        a_obj_trazaInicialEquipo.a_dbl_horometro = a_data_elemento.a_dbl_horometroActual
                        a_obj_trazaInicialEquipo.a_int_id_estadoEquipo = a_data_elemento.a_int_id_estadoEquipo
                        a_obj_trazaInicialEquipo.a_str_trazabilidad = "trazainicial"
                        If dtt_cicloHorometro.Rows.Count > 0 Then
                            a_obj_trazaInicialEquipo.a_int_id_cicloHorometro = CInt(dtt_cicloHorometro.Rows(0).Item("id"))
                        Else
                            a_obj_trazaInicialEquipo.a_int_id_cicloHorometro = 0
                        End If

                        a_obj_trazaInicialEquipo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
                    End If
                    ' Contract visits for this equipment are recalculated only when the insert
                    ' reported no error.
                    If a_str_error.Equals("") Then
                        a_str_error = a_obj_contrato.f_str_actualizarVisitasEquipo(a_data_elemento, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
                    End If

                    a_str_error = a_data_elemento.f_strActualizar(Nothing)
                End If
                ' Skipped for duplicates, whose name was already stored in the movement path.
                If a_str_error = "" And Not a_bol_actualizarTrazabilidadInicial Then
                    s_almacenarCMM(a_data_elemento, a_str_error)
                End If
                ' Data-layer errors are raised with the errorGuardar prefix; imbGuardar_Click does
                ' not catch them.
                If a_str_error <> "" Then
                    Throw New Exception(Resources.res_mensajes.errorGuardar & a_str_error)
                End If
                'no hubo error al insertar
                Me.a_int_idRegistroSeleccionado = a_data_elemento.a_int_id
                Me.s_cambiarEstadoControles()
                lbl_mensaje.Visible = lbl_mensaje.Text <> ""
                If lbl_mensaje.Text = "" Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' A rejected hour meter returns False with the horometroInvalido message.
                lbl_mensaje.Text = Resources.res_mensajes.horometroInvalido
                lbl_mensaje.Visible = True
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Retorna la cadena de caracteres que corresponde al filtro a aplicar
    ''' dependiendo de los valores de busqueda
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Builds a WHERE condition from the search fields. Starting with 1=1 lets every criterion
        ' be appended with "and"; blank text and -1 lookups add nothing. Text fields match by
        ' contains, with quotes doubled. Each date or number pair uses the main field as lower
        ' bound and the _bus field as upper bound. For example, name pump and cost from 100 give
        ' 1=1 and [equipo] like '%pump%' and [costo] >= 100.
        Dim a_str_filtro As String = "1=1"
        If txt_equipo.Text <> "" Then
            a_str_filtro &= " and [equipo] like '%" & f_str_textoSql(txt_equipo.Text) & "%'"
        End If
        If txt_equipo_codigo.Text <> "" Then
            a_str_filtro &= " and [equipo_codigo] like '%" & f_str_textoSql(txt_equipo_codigo.Text) & "%'"
        End If
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            ' This bracketed column name with a dot is the same one s_cargarVersiones uses to
            ' filter versions by catalog.
            a_str_filtro &= " and [id_catalogo.equipo] =" & bus_catalogo_equipo.ValorSeleccionado
        End If
        If bus_sistema.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_sistema] =" & bus_sistema.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            ' The branch is loaded with -1 as user. Without a recursive code, the filter matches
            ' the branch id. With one, it matches every branch whose code starts with it, so code
            ' 0102 also matches 010205.
            Dim a_objSucursal As New samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            If a_objSucursal.a_str_codigorecursiva.Equals("") Then
                a_str_filtro &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            Else
                a_str_filtro &= " and [ter_sucursal_codigorecursiva] like'" & f_str_textoSql(a_objSucursal.a_str_codigorecursiva) & "%'"
            End If
        End If
        If bus_equipo.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            ' Matches the chosen zone, or any zone whose zona_codigo contains the chosen zone's
            ' code, which a top 1 subquery reads. For example, code 05 also matches 0501.
            a_str_filtro &= " and ( [id_zona] =" & bus_zona.ValorSeleccionado & " or [id_zona] in ( select id from gen_zona where  zona_codigo like '%'+(select top 1 zona_codigo from gen_zona where id=" & bus_zona.ValorSeleccionado & "  ) +'%' ))"
        End If
        If bus_versionEquipo.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_versionEquipo] =" & bus_versionEquipo.ValorSeleccionado
        End If
        If bus_tercero_comprador.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_tercero_comprador] =" & bus_tercero_comprador.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        End If
        If bus_tercero_servicio.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_tercero_servicio] =" & bus_tercero_servicio.ValorSeleccionado
        End If
        If bus_estadoEquipo.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_estadoEquipo] =" & bus_estadoEquipo.ValorSeleccionado
        End If
        If bus_centroCosto.ValorSeleccionado <> -1 Then
            a_str_filtro &= " and [id_centroCosto] =" & bus_centroCosto.ValorSeleccionado
        End If
        If txt_equipo_serial.Text <> "" Then
            a_str_filtro &= " and [equipo_serial] like '%" & f_str_textoSql(txt_equipo_serial.Text) & "%'"
        End If
        If txt_nombreContacto.Text <> "" Then
            a_str_filtro &= " and [nombreContacto] like '%" & f_str_textoSql(txt_nombreContacto.Text) & "%'"
        End If
        If txt_telefonoContacto.Text <> "" Then
            a_str_filtro &= " and [telefonoContacto] like '%" & f_str_textoSql(txt_telefonoContacto.Text) & "%'"
        End If
        If txt_ubicacion.Texto <> "" Then
            a_str_filtro &= " and [ubicacion] like '%" & f_str_textoSql(txt_ubicacion.Texto) & "%'"
        End If
        If txt_observaciones.Texto <> "" Then
            a_str_filtro &= " and [observaciones] like '%" & f_str_textoSql(txt_observaciones.Texto) & "%'"
        End If
        If fec_fechaPuestaMarcha_fh.Texto <> "" Then
            ' Dates are written as dd/MM/yyyy and converted in SQL with style 103, which reads
            ' day/month/year, so the bound has no time part.
            a_str_filtro &= " and [fechaPuestaMarcha_fh] >= convert(smalldatetime, '" & Format(fec_fechaPuestaMarcha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaPuestaMarcha_fh_bus.Texto <> "" Then
            a_str_filtro &= " and [fechaPuestaMarcha_fh] <= convert(smalldatetime, '" & Format(fec_fechaPuestaMarcha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_vencimientoGarantiaFabrica_ff.Texto <> "" Then
            a_str_filtro &= " and [vencimientoGarantiaFabrica_ff] >= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_vencimientoGarantiaFabrica_ff_bus.Texto <> "" Then
            a_str_filtro &= " and [vencimientoGarantiaFabrica_ff] <= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaFabrica_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_vencimientoGarantiaDistribuidor_ff.Texto <> "" Then
            a_str_filtro &= " and [vencimientoGarantiaDistribuidor_ff] >= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_vencimientoGarantiaDistribuidor_ff_bus.Texto <> "" Then
            a_str_filtro &= " and [vencimientoGarantiaDistribuidor_ff] <= convert(smalldatetime, '" & Format(fec_vencimientoGarantiaDistribuidor_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If txt_horasGarantia.Text <> "" Then
            ' Numeric bounds go through f_str_numeroSql, so the SQL text uses a dot as decimal
            ' separator whatever the culture.
            a_str_filtro &= " and [horasGarantia] >= " & f_str_numeroSql(txt_horasGarantia.Text)
        End If
        If txt_horasGarantia_bus.Text <> "" Then
            a_str_filtro &= " and [horasGarantia] <= " & f_str_numeroSql(txt_horasGarantia_bus.Text)
        End If
        If fec_ultimaLectura_fh.Texto <> "" Then
            a_str_filtro &= " and [ultimaLectura_fh] >= convert(smalldatetime, '" & Format(fec_ultimaLectura_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_ultimaLectura_fh_bus.Texto <> "" Then
            a_str_filtro &= " and [ultimaLectura_fh] <= convert(smalldatetime, '" & Format(fec_ultimaLectura_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If txt_horometroActual.Text <> "" Then
            a_str_filtro &= " and [horometroActual] >= " & f_str_numeroSql(txt_horometroActual.Text)
        End If
        If txt_horometroActual_bus.Text <> "" Then
            a_str_filtro &= " and [horometroActual] <= " & f_str_numeroSql(txt_horometroActual_bus.Text)
        End If
        If txt_promedioHoras.Text <> "" Then
            a_str_filtro &= " and [promedioHoras] >= " & f_str_numeroSql(txt_promedioHoras.Text)
        End If
        If txt_promedioHoras_bus.Text <> "" Then
            a_str_filtro &= " and [promedioHoras] <= " & f_str_numeroSql(txt_promedioHoras_bus.Text)
        End If
        If txt_costo.Text <> "" Then
            a_str_filtro &= " and [costo] >= " & f_str_numeroSql(txt_costo.Text)
        End If
        If txt_costo_bus.Text <> "" Then
            a_str_filtro &= " and [costo] <= " & f_str_numeroSql(txt_costo_bus.Text)
        End If
        If fec_fechaImportacion_ff.Texto <> "" Then
            a_str_filtro &= " and [fechaImportacion_ff] >= convert(smalldatetime, '" & Format(fec_fechaImportacion_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaImportacion_ff_bus.Texto <> "" Then
            a_str_filtro &= " and [fechaImportacion_ff] <= convert(smalldatetime, '" & Format(fec_fechaImportacion_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If txt_garantiaCancelada.Text <> "" Then
            a_str_filtro &= " and [garantiaCancelada] like '%" & f_str_textoSql(txt_garantiaCancelada.Text) & "%'"
        End If
        Return a_str_filtro
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a SQL string literal: a'b becomes a''b.
    ''' </summary>
    Private Function f_str_textoSql(ByVal p_str_texto As String) As String
        Return p_str_texto.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parses with the current culture and writes with the invariant culture, so 12,5 under a
    ''' comma-decimal culture becomes 12.5. Text that does not parse leaves the number at 0, so the
    ''' filter compares against 0.
    ''' </summary>
    Private Function f_str_numeroSql(ByVal p_str_numero As String) As String
        Dim a_dbl_numero As Double
        Double.TryParse(p_str_numero, a_dbl_numero)
        Return a_dbl_numero.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "Bocadillo"
    ''' <summary>
    ''' Muestra el bocadillo de ayuda de cada uno de los controles del formulario
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' Each text box shows its help balloon through s_mostrarBocadillo on click and focus, and
        ' hides tbl_bocadillo on blur or key press. Lookups and date controls receive the text
        ' through their own balloon properties.
        txt_equipo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_equipo & "')"
        txt_equipo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_equipo & "')"
        txt_equipo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_equipo_codigo & "')"
        txt_equipo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_equipo_codigo & "')"
        txt_equipo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_catalogo_equipo.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_catalogo_equipo
        bus_sistema.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_sistema
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_sucursal
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_equipo
        bus_zona.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_zona
        bus_versionEquipo.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_versionequipo
        bus_tercero_comprador.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_tercero_comprador
        bus_tercero.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_tercero
        bus_tercero_servicio.textoBocadillo = Resources.res_campoAyuda.equ_equipo_id_tercero_servicio
        bus_estadoEquipo.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_equipo_id_estadoequipo")
        bus_centroCosto.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_equipo_id_centroCosto")
        txt_equipo_serial.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_equipo_serial & "')"
        txt_equipo_serial.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_equipo_serial & "')"
        txt_equipo_serial.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_equipo_serial.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombreContacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_nombrecontacto & "')"
        txt_nombreContacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_nombrecontacto & "')"
        txt_nombreContacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombreContacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoContacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_telefonocontacto & "')"
        txt_telefonoContacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_telefonocontacto & "')"
        txt_telefonoContacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoContacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_ubicacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_ubicacion & "')"
        txt_ubicacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_ubicacion & "')"
        txt_ubicacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_ubicacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_observaciones.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_observaciones & "')"
        txt_observaciones.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_observaciones & "')"
        txt_observaciones.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_observaciones.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        fec_fechaPuestaMarcha_fh.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_fechapuestamarcha_fh
        fec_vencimientoGarantiaFabrica_ff.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_vencimientogarantiafabrica_ff
        fec_vencimientoGarantiaDistribuidor_ff.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_vencimientogarantiadistribuidor_ff
        txt_horasGarantia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_horasgarantia & "')"
        txt_horasGarantia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_horasgarantia & "')"
        txt_horasGarantia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_horasGarantia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        fec_ultimaLectura_fh.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_ultimalectura_fh
        txt_horometroActual.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_horometroactual & "')"
        txt_horometroActual.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_horometroactual & "')"
        txt_horometroActual.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_horometroActual.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_promedioHoras.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_promediohoras & "')"
        txt_promedioHoras.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_promediohoras & "')"
        txt_promedioHoras.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_promedioHoras.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_costo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_costo & "')"
        txt_costo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_costo & "')"
        txt_costo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_costo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        fec_fechaImportacion_ff.TextoBocadillo = Resources.res_campoAyuda.equ_equipo_fechaimportacion_ff
        txt_garantiaCancelada.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_garantiacancelada & "')"
        txt_garantiaCancelada.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.equ_equipo_garantiacancelada & "')"
        txt_garantiaCancelada.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaCancelada.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub
    ''' <summary>
    ''' Elimina la Ayuda emergente de cada uno de los controles del formulario
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers and the balloon texts are cleared. The blur and
        ' key-press handlers stay, and they only hide the balloon.
        txt_equipo.Attributes("onclick") = ""
        txt_equipo.Attributes("onfocus") = ""
        txt_equipo_codigo.Attributes("onclick") = ""
        txt_equipo_codigo.Attributes("onfocus") = ""
        bus_catalogo_equipo.textoBocadillo = ""
        bus_sistema.textoBocadillo = ""
        bus_sucursal.textoBocadillo = ""
        bus_equipo.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        bus_versionEquipo.textoBocadillo = ""
        bus_tercero_comprador.textoBocadillo = ""
        bus_tercero.textoBocadillo = ""
        bus_tercero_servicio.textoBocadillo = ""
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
        txt_costo.Attributes("onclick") = ""
        txt_costo.Attributes("onfocus") = ""
        fec_fechaImportacion_ff.TextoBocadillo = ""
        txt_garantiaCancelada.Attributes("onclick") = ""
        txt_garantiaCancelada.Attributes("onfocus") = ""
    End Sub

#End Region

    ''' <summary>
    ''' Shows the from/to labels and upper-bound controls that f_str_obtenerFiltro reads for each
    ''' range. The ranges are commissioning date, both warranty dates, warranty hours, last reading,
    ''' hour meter, average hours, cost and import date.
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
        lbl_costo_busDesde.Text = Resources.res_controles.desde
        lbl_costo_busA.Text = Resources.res_controles.a
        lbl_costo_busDesde.Visible = True
        lbl_costo_busA.Visible = True
        txt_costo_bus.Visible = True
        lbl_fechaImportacion_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaImportacion_ff_busA.Text = Resources.res_controles.a
        lbl_fechaImportacion_ff_busDesde.Visible = True
        lbl_fechaImportacion_ff_busA.Visible = True
        fec_fechaImportacion_ff_bus.Visible = True

    End Sub
    ''' <summary>
    ''' Hides the same range controls; the view and edit states call it, so only the single-value
    ''' fields remain.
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
        lbl_costo_busDesde.Visible = False
        lbl_costo_busA.Visible = False
        txt_costo_bus.Visible = False
        lbl_fechaImportacion_ff_busDesde.Visible = False
        lbl_fechaImportacion_ff_busA.Visible = False
        fec_fechaImportacion_ff_bus.Visible = False

    End Sub

    ''' <summary>
    ''' Called from the edit branch of s_cambiarEstadoControles. The zone becomes required in the
    ''' form validation group and is rebound, and with e=a the buyer becomes required too. The
    ''' branch lookup turns recursive when a third party is already chosen.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True
        bus_zona.s_enlazar()
        If Not Request.QueryString("e") = "" Then
            If Request.QueryString("e") = "a" Then
                bus_tercero_comprador.a_str_grupoValidacion = "form"
                bus_tercero_comprador.a_bln_obligatorio = True
                bus_tercero_comprador.s_enlazar()
            End If
        End If
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        If bus_tercero.ValorSeleccionado > 0 Then
            bus_sucursal.a_bol_recursivoTodoelArbol = True
        End If
    End Sub
    ''' <summary>
    ''' Undoes s_controlesEdicion for view and search. The zone, and with e=a the buyer, stop being
    ''' required, and third party and branch are enabled again.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        bus_zona.a_bln_obligatorio = False

        bus_tercero.a_bol_deshabilitar = False
        bus_sucursal.a_bol_deshabilitar = False

        If Not Request.QueryString("e") = "" Then
            If Request.QueryString("e") = "a" Then
                bus_tercero_comprador.a_bln_obligatorio = False
                bus_tercero_comprador.s_enlazar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picking a catalog reruns the catalog rules, which only take effect in EnEdicion.
    ''' </summary>
    Protected Sub bus_catalogo_equipo_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_catalogo_equipo.seleccionar
        s_seleccionarCatalogoEquipo()
    End Sub

    ''' <summary>
    ''' Loads the chosen catalog entry. Sub-type 11 shows the system and parent-equipment rows, and
    ''' any other value hides them. The catalog then drives the hour-meter fields, the version list
    ''' and the warranty defaults, in that order.
    ''' </summary>
    Private Sub s_seleccionarCatalogoEquipo()
        If MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion Then
            Dim a_obj_catalogo_equipo As New samm_datos.cat_catalogo_equipo(bus_catalogo_equipo.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
            With a_obj_catalogo_equipo
                If CInt(a_obj_catalogo_equipo.a_int_id_subTipoCatalogo) = 11 Then
                    tr_sistema.Visible = True
                    tr_equipo_padre.Visible = True
                Else
                    tr_sistema.Visible = False
                    tr_equipo_padre.Visible = False
                End If
            End With
            s_propiedadesHorometro(a_obj_catalogo_equipo)
            'Cargar las versiones posibles
            s_cargarVersiones()
            'Cargar los valores de garantia por defecto
            s_valoresGarantia(a_obj_catalogo_equipo.a_int_garantiaMeses)
        End If

    End Sub

    ''' <summary>
    ''' Creates a contact and user for the service party only when ter_contacto has no contact with
    ''' cargo 1 for it.
    ''' </summary>
    Private Sub s_validarContacto(ByVal p_obj_equipo As samm_datos.equ_equipo)
        'Consultar si existe el tercero en la tabla de contactos, y crearlo
        If samm_datos.ter_contacto.f_dttter_contactos("seg_usuario_id_cargo=" & 1 & " and id_tercero=" & p_obj_equipo.a_int_id_tercero_servicio, "", "id,seg_usuario_id_cargo as id_cargo", samm_web.web.f_str_empresaActual("ter_contacto")).Rows.Count = 0 Then
            s_crearContactoyUsuario(p_obj_equipo)
        End If
    End Sub

    ''' <summary>
    ''' Builds a user from the service party's data with the Proveedor profile flagged
    ''' paraProveedor=1, cargo 1 and the equipment's zone; the login is the party's tercero_nit. The
    ''' user is inserted first, and the contact then takes a_int_id from that user object. If no
    ''' such profile exists, Rows(0) throws before anything is inserted.
    ''' </summary>
    Private Sub s_crearContactoyUsuario(ByVal p_obj_equipo As samm_datos.equ_equipo)
        Dim a_obj_contacto As New samm_datos.ter_contacto(samm_web.web.f_int_usuarioActual)
        Dim a_obj_usuario As New samm_datos.seg_usuario(samm_web.web.f_int_usuarioActual)
        Dim a_obj_tercero As New samm_datos.ter_tercero(p_obj_equipo.a_int_id_tercero_servicio, samm_web.web.f_int_usuarioActual)
        a_obj_usuario.a_int_id_perfil = CInt(samm_datos.seg_perfil.f_dttseg_perfiles(" perfil='Proveedor' and paraProveedor=1 ", "", "id", samm_web.web.f_str_empresaActual).Rows(0).Item("id"))
        a_obj_usuario.a_int_id_cargo = 1
        a_obj_usuario.a_int_id_zona = p_obj_equipo.a_int_id_zona
        'Llenar datos del tercero
        a_obj_usuario.a_str_nombre = a_obj_tercero.a_str_tercero
        a_obj_usuario.a_str_usuario = a_obj_tercero.a_str_tercero_nit
        a_obj_usuario.a_str_telefono = a_obj_tercero.a_str_telefono
        a_obj_usuario.a_str_email = a_obj_tercero.a_str_email
        a_obj_usuario.a_str_direccion = a_obj_tercero.a_str_direccion
        a_obj_usuario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("seg_usuario"), Nothing)
        lbl_mensaje.Text &= "<br/>" & Resources.res_mensajes.nuevoUsuario & ": " & a_obj_usuario.a_str_usuario
        a_obj_contacto.a_int_id_tercero = p_obj_equipo.a_int_id_tercero_servicio
        a_obj_contacto.a_int_id_usuario = a_obj_usuario.a_int_id
        a_obj_contacto.a_str_contacto = a_obj_tercero.a_str_tercero
        a_obj_contacto.a_str_Direccion = a_obj_tercero.a_str_direccion
        a_obj_contacto.a_str_Email = a_obj_tercero.a_str_email
        a_obj_contacto.a_str_telefono = a_obj_tercero.a_str_telefono
        'Insertar Contacto
        a_obj_contacto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("ter_contacto"), Nothing)

    End Sub

    ''' <summary>
    ''' Schedules the client setserial function for the serial box half a second after the script
    ''' block runs. Because the key cmm is fixed, a second registration in the same request adds no
    ''' second block.
    ''' </summary>
    Private Sub setSerial()
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "cmm", "window.setTimeout('setserial(""" + txt_equipo_serial.ClientID + """)', 500);", True)

    End Sub

#Region "tercero y sucursales"

    ''' <summary>
    ''' Handles three cases. If a third party is chosen that does not own the current branch, and
    ''' the form is editing or duplicating, the branch list is filtered to that party and made
    ''' recursive. In plain edit mode, contact, phone and location are also overwritten from the
    ''' party. If a party is chosen in any other situation, the list is only filtered; with no
    ''' party, it is rebound as is. For example, picking party 12 while the branch belongs to party
    ''' 7 replaces the contact fields from party 12.
    ''' </summary>
    Private Sub s_autocompletarDesdeTercero()
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        ' The current branch is loaded with user 0 only to read its owning third party.
        If bus_tercero.ValorSeleccionado > 0 And bus_tercero.ValorSeleccionado <> (New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, 0)).a_int_id_tercero And (MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion Or MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicionDuplicar) Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero.ValorSeleccionado
            If MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion Then
                Dim a_obj_tercero As New samm_datos.ter_tercero(bus_tercero.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
                txt_nombreContacto.Text = a_obj_tercero.a_str_contacto
                txt_telefonoContacto.Text = a_obj_tercero.a_str_telefono
                txt_ubicacion.Texto = a_obj_tercero.a_str_direccion
            End If
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            bus_sucursal.s_enlazar()
        ElseIf bus_tercero.ValorSeleccionado > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero.ValorSeleccionado
            bus_sucursal.s_enlazar()
        Else
            bus_sucursal.s_enlazar()

        End If
    End Sub
    ''' <summary>
    ''' In edit or duplicate mode, a chosen branch overwrites contact, phone, location and zone with
    ''' the branch's values. Otherwise nothing changes.
    ''' </summary>
    Private Sub s_autocompletarDesdeSucursal()
        If bus_sucursal.ValorSeleccionado > 0 And (MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicion Or MyBase.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EnEdicionDuplicar) Then
            Dim a_obj_sucursal As New samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_nombreContacto.Text = a_obj_sucursal.a_str_contacto
            txt_telefonoContacto.Text = a_obj_sucursal.a_str_telefono
            txt_ubicacion.Texto = a_obj_sucursal.a_str_Direccion
            bus_zona.ValorSeleccionado = a_obj_sucursal.a_int_id_zona
        End If
    End Sub
    ''' <summary>
    ''' Each third-party pick reruns the branch filter and the contact defaults.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_tercero.seleccionar
        s_autocompletarDesdeTercero()
    End Sub
#End Region


#Region "AdicionalesLógica"

    ''' <summary>
    ''' Shows the last-reading date, hour meter, warranty hours and average hours only for catalogs
    ''' that handle an hour meter; a new record also takes the catalog's warranty hours as default.
    ''' It ends with s_ocultarSeleccionados so company visibility still applies. Warranty hours
    ''' hidden here stay hidden, because that method also checks their label.
    ''' </summary>
    Public Sub s_propiedadesHorometro(ByVal p_catalogo_equipo As samm_datos.cat_catalogo_equipo)
        If p_catalogo_equipo.a_bol_manejaHorometro Then
            lbl_ultimaLectura_fh.Visible = True
            lbl_horometroActual.Visible = True
            lbl_horasGarantia.Visible = True
            lbl_promedioHoras.Visible = True
            fec_ultimaLectura_fh.Visible = True
            txt_horometroActual.Visible = True
            txt_horasGarantia.Visible = True
            txt_promedioHoras.Visible = True
            If MyBase.a_int_idRegistroSeleccionado = 0 Then
                txt_horasGarantia.Text = p_catalogo_equipo.a_int_garantiaHoras
            End If
        Else
            lbl_ultimaLectura_fh.Visible = False
            lbl_horometroActual.Visible = False
            lbl_horasGarantia.Visible = False
            lbl_promedioHoras.Visible = False
            txt_horasGarantia.Visible = False
            fec_ultimaLectura_fh.Visible = False
            txt_horometroActual.Visible = False
            txt_promedioHoras.Visible = False
        End If
        s_ocultarSeleccionados()
    End Sub

    ''' <summary>
    ''' Filters the version lookup to the chosen catalog. The version becomes required in the form
    ''' group only when f_dtt_versionEquipos returns rows. A catalog without versions leaves it
    ''' optional and outside any validation group.
    ''' </summary>
    Public Sub s_cargarVersiones()
        ' This catalog object only carries the chosen catalog id into the version query.
        Dim a_obj_catlogo_equipo As New samm_datos.cat_catalogo_equipo(-1)
        a_obj_catlogo_equipo.a_int_id = bus_catalogo_equipo.ValorSeleccionado
        Dim dtt As DataTable = a_obj_catlogo_equipo.f_dtt_versionEquipos(samm_web.web.f_str_empresaActual("equ_equipo"))

        bus_versionEquipo.a_str_filtroTemporal = "[id_catalogo.equipo]=" & bus_catalogo_equipo.ValorSeleccionado
        bus_versionEquipo.a_bln_obligatorio = False
        If dtt.Rows.Count > 0 Then
            bus_versionEquipo.a_bln_obligatorio = True
            bus_versionEquipo.a_str_grupoValidacion = "form"
        Else
            bus_versionEquipo.a_bln_obligatorio = False
            bus_versionEquipo.a_str_grupoValidacion = ""
        End If
        bus_versionEquipo.s_enlazar()
    End Sub
    ''' <summary>
    ''' Outside search mode and only for new records, import and commissioning dates default to now
    ''' and both warranty labels gain the month count. The factory expiry is the import date plus
    ''' p_int_garantiaMeses, and the distributor expiry is the commissioning date plus the same
    ''' months; with 12 months both land one year from today. Other cases only restore the plain
    ''' labels. The client date-change handler is set in every case.
    ''' </summary>
    Public Sub s_valoresGarantia(ByVal p_int_garantiaMeses As Integer)
        If MyBase.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.EnBusqueda And MyBase.a_int_idRegistroSeleccionado < 1 Then
            'Valor por defecto
            fec_fechaImportacion_ff.FechaSeleccionada = DateAndTime.Now
            fec_fechaPuestaMarcha_fh.FechaSeleccionada = DateAndTime.Now
            'Agregar meses al label
            lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff & " (+" & p_int_garantiaMeses & ")"
            'calcular Vencimiento Garantía Fabrica
            fec_vencimientoGarantiaFabrica_ff.FechaSeleccionada = fec_fechaImportacion_ff.FechaSeleccionada.AddMonths(p_int_garantiaMeses)
            lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff & " (+" & p_int_garantiaMeses & ")"
            'Calcular Garantía Distribuidor
            fec_vencimientoGarantiaDistribuidor_ff.FechaSeleccionada = fec_fechaPuestaMarcha_fh.FechaSeleccionada.AddMonths(p_int_garantiaMeses)
        Else
            lbl_vencimientoGarantiaFabrica_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiafabrica_ff
            lbl_vencimientoGarantiaDistribuidor_ff.Text = Resources.res_metadata.equ_equipo_vencimientogarantiadistribuidor_ff
        End If
        'Recalcula la fecha de vencimiento
        fec_fechaPuestaMarcha_fh.a_str_OnCambiaFecha = f_str_crearJSFechaMarcha(p_int_garantiaMeses)

    End Sub
    ''' <summary>
    ''' Builds the client call from the inner text-box ids of the commissioning and distributor date
    ''' controls (their client id plus _txt_fecha), the month count as a bare number and the UI
    ''' culture name. For example, 12 months under es-CO end the argument list with ,12,'es-CO');.
    ''' </summary>
    Private Function f_str_crearJSFechaMarcha(ByVal p_str_meses As String) As String
        Return "javascript:s_actualizarFechasEquipo('" & fec_fechaPuestaMarcha_fh.ClientID & "_txt_fecha','" & fec_vencimientoGarantiaDistribuidor_ff.ClientID & "_txt_fecha'," & p_str_meses & ",'" & Threading.Thread.CurrentThread.CurrentUICulture.Name & "');"
    End Function


#End Region


#Region "equipo_padre"
    ''' <summary>
    ''' Picking a parent equipment copies its location data into this form.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_equipo.seleccionar
        s_cargarInfoPadre(bus_equipo.ValorSeleccionado)
    End Sub
    ''' <summary>
    ''' Loads the given equipment with -1 as user and copies its third party, branch, zone,
    ''' location, contact and phone into the form, replacing what was there. The branch list is not
    ''' refiltered here.
    ''' </summary>
    Public Sub s_cargarInfoPadre(ByVal t_int_id_equipoOrigen As Integer)
        Dim a_obj_equipo_padre As New samm_datos.equ_equipo(t_int_id_equipoOrigen, -1)
        bus_tercero.ValorSeleccionado = a_obj_equipo_padre.a_int_id_tercero
        bus_sucursal.ValorSeleccionado = a_obj_equipo_padre.a_int_id_sucursal
        bus_zona.ValorSeleccionado = a_obj_equipo_padre.a_int_id_zona
        txt_ubicacion.Texto = a_obj_equipo_padre.a_str_ubicacion
        txt_nombreContacto.Text = a_obj_equipo_padre.a_str_nombreContacto
        txt_telefonoContacto.Text = a_obj_equipo_padre.a_str_telefonoContacto
    End Sub

#End Region

#Region "sucursal"
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_sucursal.seleccionar
        s_autocompletarDesdeSucursal()
    End Sub
#End Region

#Region "CMM"
    ''' <summary>
    ''' When the checkbox is ticked, the name comes from f_str_CMM for the record's id with the
    ''' EnService procedure, so the record must already have an id. hid_nombre keeps that name for
    ''' the placeholder logic. When it is unticked, the typed name is used. The record is then
    ''' updated, and any error text is appended to t_str_error for the caller to check.
    ''' </summary>
    Public Sub s_almacenarCMM(ByRef t_obj_equ_equipo As samm_datos.equ_equipo, ByRef t_str_error As String)
        If chk_personalizarCMM.Checked Then
            t_obj_equ_equipo.a_str_equipo = samm_logica.Equipo.f_str_CMM(t_obj_equ_equipo.a_int_id, samm_logica.enu_cmm_procedimiento.EnService)
            hid_nombre.Value = t_obj_equ_equipo.a_str_equipo

        Else
            t_obj_equ_equipo.a_str_equipo = txt_equipo.Text
        End If
        t_str_error &= t_obj_equ_equipo.f_strActualizar
    End Sub

    ''' <summary>
    ''' Delegates to the catalog lookup's s_arbolFamilia.
    ''' </summary>
    Protected Sub imb_arbolModelos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_arbolModelos.Click
        bus_catalogo_equipo.s_arbolFamilia()
    End Sub

#End Region

#Region "serial"
    ''' <summary>
    ''' GetCallbackEventReference returns the client call that starts an asynchronous callback to
    ''' this control, with results going to resultadoEquipoSerial and errors to clientErrorCallback.
    ''' That call is wrapped in a function named callServerSerial and registered under that key.
    ''' </summary>
    Private Sub s_inicializarAjaxSerial()
        Dim a_str_servidorSerial As New StringBuilder
        Dim a_str_funcionInvocadaSerial = Page.ClientScript.GetCallbackEventReference(Me, "callServerSerial", "resultadoEquipoSerial", "null", "clientErrorCallback", True)
        a_str_servidorSerial.Append(" function callServerSerial() { ")
        a_str_servidorSerial.Append(a_str_funcionInvocadaSerial + ";")
        a_str_servidorSerial.Append(" } ")
        Page.ClientScript.RegisterClientScriptBlock(GetType(String), "callServerSerial", a_str_servidorSerial.ToString, True)
    End Sub
    ''' <summary>
    ''' The callback argument is not used. The serial becomes ss followed by the company's next id
    ''' from Equipo.f_int_siguienteID, for example ss 153. The serial box and then its button are
    ''' rendered to HTML, and the markup is kept for GetCallbackResult, which ASP.NET calls next in
    ''' the same request.
    ''' </summary>
    Public Sub RaiseCallbackEvent(ByVal eventArgument As String) Implements System.Web.UI.ICallbackEventHandler.RaiseCallbackEvent
        'traducirlo a una salida de html
        Dim writer = New System.IO.StringWriter
        Dim htmlwriter = New HtmlTextWriter(writer)
        'buscar valor del serial
        'Obtener siguienteID de la empresa
        txt_equipo_serial.Text = "ss " & Equipo.f_int_siguienteID(samm_web.web.f_str_empresaActual("equ_equipo"))
        txt_equipo_serial.RenderControl(htmlwriter)
        htmlwriter.Flush()
        btiSerieNumero.RenderControl(htmlwriter)
        htmlwriter.Flush()
        m_callbackResult = writer.ToString
    End Sub
    ''' <summary>
    ''' Carries the rendered HTML from RaiseCallbackEvent to GetCallbackResult.
    ''' </summary>
    Dim m_callbackResult As String
    Public Function GetCallbackResult() As String Implements System.Web.UI.ICallbackEventHandler.GetCallbackResult
        Return m_callbackResult
    End Function

#End Region

End Class
End Namespace
