' Drives a form for one rental payment record that works in three modes: search, insert/edit and
' read-only view. On the first request it sets the labels from resources and reads the query
' string. A value under "id" loads an existing record through s_enlazar. A value under "alq"
' preselects and fixes the rental in the picker. s_enlazar chooses the form state, and
' s_cambiarEstadoControles restyles and rewires the controls for that state. The save button then
' either persists the record through s_guardarFormulario or sends a SQL filter from
' f_str_obtenerFiltro to the grid through OnActualizaGrilla, with a_int_idRegistroSeleccionado,
' a_str_uid and a_enu_estadoFormulario from the base class carrying state between these steps.
Imports System.Data.SqlClient
Imports website.samm_controles
Imports website.samm_web
Imports capadatos.samm_datos
Imports samm_logica


Namespace samm_componentes
Partial Class controles_seg_equ_pagoAlquiler_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar, from Aplicacion.f_bol_registroEditable on the record's uid. It picks
    ''' whether the rental picker receives the id or only display text, and whether the form may
    ''' enter Inserta. As a plain field it starts as False on every request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos"

    ''' <summary>
    ''' Initialisation runs only on the first request, so a postback does not reload the record over
    ''' what the user has typed, nor reset the labels.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If (Not IsPostBack) Then
            s_inicializarControles()
        End If

    End Sub

    ''' <summary>
    ''' In Consulta state the click does nothing. An exception from s_guardarFormulario skips the
    ''' grid refresh below.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Inserta) Then
            s_guardarFormulario()

            ' The refresh is raised only after the save returned without throwing. The command
            ' argument is empty because no filter applies.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

        ElseIf (Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Busqueda) Then
            ' In search mode nothing is stored; the WHERE fragment travels to the grid as the
            ' command argument.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    ''' <summary>
    ''' Toggles the help bubbles on the editable fields. The handlers are rebuilt from the checkbox
    ''' state on each change.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Labels are filled first, then the query string is applied, which may bind a record and set
    ''' the form state.
    ''' </summary>
    Sub s_inicializarControles()

        lbl_pagoAlquiler.Text = Resources.res_metadata.equ_pagoalquiler_pagoalquiler
        lbl_pagoAlquiler_codigo.Text = Resources.res_metadata.equ_pagoalquiler_pagoalquiler_codigo
        lbl_id_alquiler.Text = Resources.res_metadata.equ_pagoalquiler_id_alquiler
        lbl_valorPorCobrar.Text = Resources.res_metadata.equ_pagoalquiler_valorporcobrar
        lbl_valorFacturado.Text = Resources.res_metadata.equ_pagoalquiler_valorfacturado
        lbl_numeroFactura.Text = Resources.res_metadata.equ_pagoalquiler_numerofactura
        lbl_fechaEsperadaPago_ff.Text = Resources.res_metadata.equ_pagoalquiler_fechaesperadapago_ff
        lbl_fecha_factura_ff.Text = Resources.res_metadata.equ_pagoalquiler_fecha_factura_ff
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' Must run before the disable flag below, because s_parametrosURL fills the rental picker
        ' that the flag then locks.
        s_parametrosURL()

        ' The rental search control is disabled after initialisation only when a record or a
        ' preselected rental came in the URL.
        bus_alquiler.a_bol_deshabilitar = (Request.QueryString("id") <> "" OrElse Request.QueryString("alq") <> "")

    End Sub

    ''' <summary>
    ''' The base class runs first, then the one branch that matches the current state applies its
    ''' styles. Class suffixes follow the state: "_blo" for read-only, "_bus" for search and none
    ''' for insert.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Consulta) Then
            ' Read-only view hides the upper-bound range inputs and makes the rental picker
            ' optional, so an empty picker cannot fail validation.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_pagoAlquiler.CssClass = "txt_formulario_blo"
            txt_pagoAlquiler_codigo.CssClass = "txt_formulario_blo"
            bus_alquiler.CssClass = "_blo"
            txt_valorPorCobrar.CssClass = "txt_precio_blo"
            txt_valorFacturado.CssClass = "txt_precio_blo"
            txt_numeroFactura.CssClass = "txt_formulario_blo"
            fec_fechaEsperadaPago_ff.CssClass = "txt_fecha_blo"
            fec_fechaEsperadaPago_ff.CssClassHora = "txt_hora_blo"
            fec_fecha_factura_ff.CssClass = "txt_fecha_blo"
            fec_fecha_factura_ff.CssClassHora = "txt_hora_blo"
        End If

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Busqueda) Then
            ' Fields are cleared before search, so values from a loaded record do not silently
            ' become filter conditions.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_pagoAlquiler.CssClass = "txt_formulario_bus"
            txt_pagoAlquiler_codigo.CssClass = "txt_formulario_bus"
            bus_alquiler.CssClass = "_bus"
            txt_valorPorCobrar.CssClass = "txt_precio_bus"
            txt_valorFacturado.CssClass = "txt_precio_bus"
            txt_numeroFactura.CssClass = "txt_formulario_bus"
            fec_fechaEsperadaPago_ff.CssClass = "txt_fecha_bus"
            fec_fechaEsperadaPago_ff.CssClassHora = "txt_hora_bus"
            fec_fecha_factura_ff.CssClass = "txt_fecha_bus"
            fec_fecha_factura_ff.CssClassHora = "txt_hora_bus"

            ' In search the amount boxes accept the current culture's currency decimal separator,
            ' matching what IsNumeric and CDbl in f_str_obtenerFiltro will parse.
            ftb_valorFacturado.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ftb_valorPorCobrar.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Inserta) Then
            s_ocultarControlesBusqueda()
            ' Insert mode makes the rental picker required in the "form" validation group.
            s_controlesEdicion()
            txt_pagoAlquiler.CssClass = "txt_formulario"
            txt_pagoAlquiler_codigo.CssClass = "txt_formulario"
            bus_alquiler.CssClass = ""
            txt_valorPorCobrar.CssClass = "txt_precio"
            txt_valorFacturado.CssClass = "txt_precio"
            txt_numeroFactura.CssClass = "txt_formulario"
            fec_fechaEsperadaPago_ff.CssClass = "txt_fecha"
            fec_fechaEsperadaPago_ff.CssClassHora = "txt_hora"
            fec_fecha_factura_ff.CssClass = "txt_fecha"
            fec_fecha_factura_ff.CssClassHora = "txt_hora"

            ' In insert mode the allowed extra characters come from
            ' Aplicacion.f_str_validarCaracteres rather than from the culture.
            ftb_valorFacturado.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            ftb_valorPorCobrar.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
        End If

        ' The pulsaNumero keypress handler is attached only when the allowed extra character is
        ' exactly ",". In Consulta state ValidChars is not set here, so this check sees whatever
        ' value it held before.
        If ftb_valorPorCobrar.ValidChars = "," Then
            txt_valorPorCobrar.Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
        End If

        If ftb_valorFacturado.ValidChars = "," Then
            txt_valorFacturado.Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
        End If

    End Sub

    ''' <summary>
    ''' Only the main fields are reset. The upper-bound "_bus" boxes and date pickers keep their
    ''' values.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_pagoAlquiler.Text = ""
        txt_pagoAlquiler_codigo.Text = ""
        bus_alquiler.s_limpiar()
        txt_valorPorCobrar.Text = ""
        txt_valorFacturado.Text = ""
        txt_numeroFactura.Text = ""
        fec_fechaEsperadaPago_ff.FechaSeleccionada = Nothing
        fec_fecha_factura_ff.FechaSeleccionada = Nothing
    End Sub

    ''' <summary>
    ''' After the base focus logic, focus goes to the first text box by its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_pagoAlquiler.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less leave the form untouched. Otherwise the record is loaded with the
    ''' current user, the controls are locked according to the invoice date, and the form state is
    ''' chosen from editability and permissions.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If (p_int_idRegistro > 0) Then
            Dim l_equ_pagoAlquiler As New equ_pagoAlquiler(p_int_idRegistro, web.f_int_usuarioActual())

            ' 1900-01-01 stands for "no invoice date". With a real date, the amount to collect, the
            ' invoiced amount, the invoice number and the invoice date are locked. With that
            ' value, the amount to collect stays editable.
            If l_equ_pagoAlquiler.a_dat_fecha_factura_ff = New Date(1900, 1, 1) Then
                s_controlesAntesDeFacturar()
            Else
                s_controlesDespuesDeFacturar()
            End If

            ' The id and uid are stored before the editability check, which looks the record up by
            ' uid under the "equ_pagoAlquiler" table name.
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_equ_pagoAlquiler.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "equ_pagoAlquiler")

            If Not (m_bol_registroEditable) Then
                ' Auxiliary data is loaded only for read-only display, where the rental is shown
                ' as text from a_str_documento_alquiler_aux instead of being selected by id.
                l_equ_pagoAlquiler.f_str_enlazarAuxiliares()
            End If

            txt_pagoAlquiler.Text = l_equ_pagoAlquiler.a_str_pagoAlquiler
            txt_pagoAlquiler_codigo.Text = l_equ_pagoAlquiler.a_str_pagoAlquiler_codigo

            If (m_bol_registroEditable) Then
                ' When editable, the picker is set by id and its free text is cleared, so the id
                ' alone decides what it shows.
                bus_alquiler.ValorSeleccionado = l_equ_pagoAlquiler.a_int_id_documento_alquiler
                bus_alquiler.a_str_texto = ""
            Else
                bus_alquiler.a_str_texto = l_equ_pagoAlquiler.a_str_documento_alquiler_aux
            End If
            ' "{0:C}" formats with the current culture's currency pattern; for example, 1500.5 in
            ' en-US becomes "$1,500.50".
            txt_valorPorCobrar.Text = String.Format("{0:C}", l_equ_pagoAlquiler.a_dbl_valorPorCobrar)
            txt_valorFacturado.Text = String.Format("{0:C}", l_equ_pagoAlquiler.a_dbl_valorFacturado)
            txt_numeroFactura.Text = l_equ_pagoAlquiler.a_str_numeroFactura
            fec_fechaEsperadaPago_ff.FechaSeleccionada = l_equ_pagoAlquiler.a_dat_fechaEsperadaPago_ff
            fec_fecha_factura_ff.FechaSeleccionada = l_equ_pagoAlquiler.a_dat_fecha_factura_ff

            ' The selected id was just set to a positive value. The outcome is therefore Inserta
            ' when the record is editable and the user may edit, and Consulta otherwise.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Inserta
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Inserta
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Consulta
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.estadoFormulario_Consulta
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the record (id 0 gives a new one), copies the form fields over it, then inserts or
    ''' updates it. On failure it throws; on success it closes the window, after either notifying
    ''' the opener of a new id or recalculating payments.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim l_equ_pagoAlquiler As New equ_pagoAlquiler(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        Dim l_str_resultado As String = ""
        ' Overwritten below with the stored amount before the form value replaces it.
        ' recalculation later receives this old amount for comparison with the new one.
        Dim l_dbl_valorOriginal As Double = 1
        ' Se asignan los campos del formulario al objeto.

        l_equ_pagoAlquiler.a_str_pagoAlquiler = txt_pagoAlquiler.Text
        l_equ_pagoAlquiler.a_str_pagoAlquiler_codigo = txt_pagoAlquiler_codigo.Text
        ' -1 means nothing is selected, so the stored rental stays.
        If bus_alquiler.ValorSeleccionado <> -1 Then l_equ_pagoAlquiler.a_int_id_documento_alquiler = bus_alquiler.ValorSeleccionado
        l_dbl_valorOriginal = l_equ_pagoAlquiler.a_dbl_valorPorCobrar
        ' Empty boxes keep the stored amounts. Non-empty text goes through CType to Double, which
        ' throws if the text cannot be converted.
        If (txt_valorPorCobrar.Text <> "") Then
            l_equ_pagoAlquiler.a_dbl_valorPorCobrar = CType(txt_valorPorCobrar.Text, Double)
        End If
        If (txt_valorFacturado.Text <> "") Then
            l_equ_pagoAlquiler.a_dbl_valorFacturado = CType(txt_valorFacturado.Text, Double)
        End If
        l_equ_pagoAlquiler.a_str_numeroFactura = txt_numeroFactura.Text
        ' Date pickers are tested on their text, so a blank picker keeps the stored date rather
        ' than writing an empty value.
        If (fec_fechaEsperadaPago_ff.Texto <> "") Then
            l_equ_pagoAlquiler.a_dat_fechaEsperadaPago_ff = fec_fechaEsperadaPago_ff.FechaSeleccionada
        End If
        If (fec_fecha_factura_ff.Texto <> "") Then
            l_equ_pagoAlquiler.a_dat_fecha_factura_ff = fec_fecha_factura_ff.FechaSeleccionada
        End If

        ' Persistencia del objeto.
        If Me.a_int_idRegistroSeleccionado = 0 Then ' Creando uno nuevo
            ' A new record is inserted with the license and the current company. An existing one
            ' is updated in place.
            l_str_resultado = l_equ_pagoAlquiler.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
        Else ' Actualizando un objeto existente
            l_str_resultado = l_equ_pagoAlquiler.f_strActualizar(Nothing)
        End If

        ' Verificación del resultado de la persistencia.
        If l_str_resultado <> "" Then
            ' A non-empty result from insert or update aborts the save with the resource prefix.
            ' The click handler does not catch this, so the grid is not refreshed.
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        ElseIf l_equ_pagoAlquiler.a_int_id <> Me.a_int_idRegistroSeleccionado Then
            Me.a_int_idRegistroSeleccionado = l_equ_pagoAlquiler.a_int_id
            If Request.QueryString("nx") <> "" Then
                ' The opener receives the new id and the name of a function to call. For example,
                ' id 57 and nx "x" produce capturarNuevoID('57','s_busquedaAvanzada_x()').
                ' JavaScriptStringEncode escapes nx so it cannot break the quoted literal.
                CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            ' Restyles the controls now that the record exists.
            s_cambiarEstadoControles()

        Else
            ' Only updates whose record still has the no-invoice date recalculate the rental's
            ' payment details. They pass the amount read before the form overwrote it, and the
            ' recalculation's own result string replaces the save result.
            If l_equ_pagoAlquiler.a_dat_fecha_factura_ff = New Date(1900, 1, 1) Then
                l_str_resultado = doc_Alquiler.f_str_recalcularDetallePagos(l_equ_pagoAlquiler, l_dbl_valorOriginal, web.f_str_empresaActual("equ_pagoAlquiler"), web.f_str_licencia(True), web.f_int_usuarioActual())
            End If
        End If

        ' A non-empty recalculation result is used as a key into the res_mensajes resource for
        ' display, and the window stays open. An empty result closes the window.
        If (l_str_resultado <> "") Then '  si hubiera error muestra estado.
            Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", l_str_resultado)
        ElseIf (l_str_resultado = "") Then
            CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

    End Sub

    ''' <summary>
    ''' Builds a SQL WHERE fragment that starts at "1=1", so each filled field can simply append "
    ''' and ...". Text fields match by substring with single quotes doubled; for example, O'Neil
    ''' becomes like '%O''Neil%'. Each amount and date has a lower bound from the main control and
    ''' an upper bound from its "_bus" twin.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim l_str_filtro As String = "1=1"

        If txt_pagoAlquiler.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [pagoAlquiler] like '%" & txt_pagoAlquiler.Text.Replace("'", "''") & "%'"
        End If

        If txt_pagoAlquiler_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [pagoAlquiler_codigo] like '%" & txt_pagoAlquiler_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' The rental id is an integer from the picker and is appended unquoted.
        If bus_alquiler.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [id_alquiler] =" & bus_alquiler.ValorSeleccionado
        End If

        ' Non-numeric text is ignored, not rejected. The number is written with InvariantCulture,
        ' so a culture input of "1500,5" reaches SQL as 1500.5.
        If txt_valorPorCobrar.Text <> "" And IsNumeric(txt_valorPorCobrar.Text) Then
            l_str_filtro = l_str_filtro & " and [valorPorCobrar] >= " & CDbl(txt_valorPorCobrar.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        ' The "_bus" box is the inclusive upper bound, so "from 100 to 200" yields >= 100 and <=
        ' 200.
        If txt_valorPorCobrar_bus.Text <> "" And IsNumeric(txt_valorPorCobrar_bus.Text) Then
            l_str_filtro = l_str_filtro & " and [valorPorCobrar] <= " & CDbl(txt_valorPorCobrar_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_valorFacturado.Text <> "" And IsNumeric(txt_valorFacturado.Text) Then
            l_str_filtro = l_str_filtro & " and [valorFacturado] >= " & CDbl(txt_valorFacturado.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_valorFacturado_bus.Text <> "" And IsNumeric(txt_valorFacturado_bus.Text) Then
            l_str_filtro = l_str_filtro & " and [valorFacturado] <= " & CDbl(txt_valorFacturado_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_numeroFactura.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [numeroFactura] like '%" & txt_numeroFactura.Text.Replace("'", "''") & "%'"
        End If

        If fec_fechaEsperadaPago_ff.Texto <> "" Then
            ' Style 103 reads dd/mm/yyyy, matching the format string, so the day/month order does
            ' not depend on the server language. The time of day is dropped, so the lower bound is
            ' midnight of the chosen day.
            l_str_filtro = l_str_filtro & " and [fechaEsperadaPago_ff] >= convert(smalldatetime, '" & Format(fec_fechaEsperadaPago_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        ' The upper date bound adds one day and uses a strict "<". A chosen day D therefore
        ' becomes "< D+1 at 00:00", which keeps every time within D.
        If fec_fechaEsperadaPago_ff_bus.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [fechaEsperadaPago_ff] < convert(smalldatetime, '" & Format(DateAdd(DateInterval.Day, 1, fec_fechaEsperadaPago_ff_bus.FechaSeleccionada), "dd/MM/yyyy") & "',103)"
        End If

        ' Same inclusive day-start lower bound as the expected payment date, applied to the
        ' invoice date.
        If fec_fecha_factura_ff.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [fecha_factura_ff] >= convert(smalldatetime, '" & Format(fec_fecha_factura_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If fec_fecha_factura_ff_bus.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [fecha_factura_ff] < convert(smalldatetime, '" & Format(DateAdd(DateInterval.Day, 1, fec_fecha_factura_ff_bus.FechaSeleccionada), "dd/MM/yyyy") & "',103)"
        End If

        Return l_str_filtro

    End Function
    ''' <summary>
    ''' For each text box, onclick and onfocus show the bubble with the field's help text, placed
    ''' inside a single-quoted JavaScript literal. onblur and onkeypress hide the 'tbl_bocadillo'
    ''' element. The composite picker and date controls take the text through their own properties.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' adjuntar tooltips
        txt_pagoAlquiler.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_pagoalquiler & "')")
        txt_pagoAlquiler.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_pagoalquiler & "')")
        txt_pagoAlquiler.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_pagoAlquiler.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        ' adjuntar tooltips
        txt_pagoAlquiler_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_pagoalquiler_codigo & "')")
        txt_pagoAlquiler_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_pagoalquiler_codigo & "')")
        txt_pagoAlquiler_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_pagoAlquiler_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        ' adjuntar tooltips
        bus_alquiler.textoBocadillo = Resources.res_campoAyuda.equ_pagoalquiler_id_alquiler

        ' adjuntar tooltips
        txt_valorPorCobrar.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_valorporcobrar & "')")
        txt_valorPorCobrar.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_valorporcobrar & "')")
        txt_valorPorCobrar.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_valorPorCobrar.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        ' adjuntar tooltips
        txt_valorFacturado.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_valorfacturado & "')")
        txt_valorFacturado.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_valorfacturado & "')")
        txt_valorFacturado.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_valorFacturado.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        ' adjuntar tooltips
        txt_numeroFactura.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_numerofactura & "')")
        txt_numeroFactura.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_pagoalquiler_numerofactura & "')")
        txt_numeroFactura.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_numeroFactura.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        ' adjuntar tooltips
        fec_fechaEsperadaPago_ff.TextoBocadillo = Resources.res_campoAyuda.equ_pagoalquiler_fechaesperadapago_ff

        ' adjuntar tooltips
        fec_fecha_factura_ff.TextoBocadillo = Resources.res_campoAyuda.equ_pagoalquiler_fecha_factura_ff

    End Sub

    ''' <summary>
    ''' Blanks only onclick and onfocus and the composite controls' bubble text. The onblur and
    ''' onkeypress handlers stay attached, and they only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_pagoAlquiler.Attributes.Add("onclick", "")
        txt_pagoAlquiler.Attributes.Add("onfocus", "")
        txt_pagoAlquiler_codigo.Attributes.Add("onclick", "")
        txt_pagoAlquiler_codigo.Attributes.Add("onfocus", "")
        bus_alquiler.textoBocadillo = ""
        txt_valorPorCobrar.Attributes.Add("onclick", "")
        txt_valorPorCobrar.Attributes.Add("onfocus", "")
        txt_valorFacturado.Attributes.Add("onclick", "")
        txt_valorFacturado.Attributes.Add("onfocus", "")
        txt_numeroFactura.Attributes.Add("onclick", "")
        txt_numeroFactura.Attributes.Add("onfocus", "")
        fec_fechaEsperadaPago_ff.TextoBocadillo = ""
        fec_fecha_factura_ff.TextoBocadillo = ""
    End Sub

    ''' <summary>
    ''' In search mode the main amount and date controls act as lower bounds. This reveals their
    ''' "_bus" upper-bound twins with localised "from"/"to" labels.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_valorPorCobrar_busDesde.Text = Resources.res_controles.desde
        lbl_valorPorCobrar_busA.Text = Resources.res_controles.a
        lbl_valorPorCobrar_busDesde.Visible = True
        lbl_valorPorCobrar_busA.Visible = True
        txt_valorPorCobrar_bus.Visible = True

        lbl_valorFacturado_busDesde.Text = Resources.res_controles.desde
        lbl_valorFacturado_busA.Text = Resources.res_controles.a
        lbl_valorFacturado_busDesde.Visible = True
        lbl_valorFacturado_busA.Visible = True
        txt_valorFacturado_bus.Visible = True

        lbl_fechaEsperadaPago_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaEsperadaPago_ff_busA.Text = Resources.res_controles.a
        lbl_fechaEsperadaPago_ff_busDesde.Visible = True
        lbl_fechaEsperadaPago_ff_busA.Visible = True
        fec_fechaEsperadaPago_ff_bus.Visible = True

        lbl_fecha_factura_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_factura_ff_busA.Text = Resources.res_controles.a
        lbl_fecha_factura_ff_busDesde.Visible = True
        lbl_fecha_factura_ff_busA.Visible = True
        fec_fecha_factura_ff_bus.Visible = True

    End Sub

    ''' <summary>
    ''' Hidden outside search, so the upper-bound values are not seen or edited in insert or view
    ''' modes.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_valorPorCobrar_busDesde.Visible = False
        lbl_valorPorCobrar_busA.Visible = False
        txt_valorPorCobrar_bus.Visible = False

        lbl_valorFacturado_busDesde.Visible = False
        lbl_valorFacturado_busA.Visible = False
        txt_valorFacturado_bus.Visible = False

        lbl_fechaEsperadaPago_ff_busDesde.Visible = False
        lbl_fechaEsperadaPago_ff_busA.Visible = False
        fec_fechaEsperadaPago_ff_bus.Visible = False

        lbl_fecha_factura_ff_busDesde.Visible = False
        lbl_fecha_factura_ff_busA.Visible = False
        fec_fecha_factura_ff_bus.Visible = False

    End Sub

    ''' <summary>
    ''' "id" takes precedence over "alq". With "id" the picker filter is cleared, so any rental can
    ''' appear, and the value is converted implicitly to the Integer parameter of s_enlazar.
    ''' </summary>
    Private Sub s_parametrosURL()
        If (Request.QueryString("id") <> "") Then
            bus_alquiler.a_str_filtros = ""
            Me.s_enlazar(Request.QueryString("id"))
        ElseIf (Request.QueryString("alq") <> "") Then
            ' With "alq" the picker is restricted to that one rental, preselected and made
            ' required. CInt throws if the value is not numeric.
            bus_alquiler.a_str_filtros = "id=" & CInt(Request.QueryString("alq"))
            bus_alquiler.ValorSeleccionado = Request.QueryString("alq")
            bus_alquiler.a_bln_obligatorio = True
        End If

    End Sub

    ''' <summary>
    ''' Once an invoice date exists, every amount and invoice field is locked, along with the
    ''' invoice date picker.
    ''' </summary>
    Private Sub s_controlesDespuesDeFacturar()
        fec_fecha_factura_ff.a_bol_deshabilitar = True
        txt_valorPorCobrar.Enabled = False
        txt_valorFacturado.Enabled = False
        txt_numeroFactura.Enabled = False

    End Sub

    ''' <summary>
    ''' Same locks as after invoicing, except the amount to collect stays enabled.
    ''' </summary>
    Private Sub s_controlesAntesDeFacturar()
        txt_valorFacturado.Enabled = False
        txt_numeroFactura.Enabled = False
        fec_fecha_factura_ff.a_bol_deshabilitar = True
    End Sub

    ''' <summary>
    ''' The rental becomes mandatory in the "form" validation group, so a save without a rental
    ''' fails validation.
    ''' </summary>
    Private Sub s_controlesEdicion()

        bus_alquiler.a_str_grupoValidacion = "form"
        bus_alquiler.a_bln_obligatorio = True

    End Sub

    ''' <summary>
    ''' Used in search and view modes so an empty rental picker does not block validation.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_alquiler.a_bln_obligatorio = False
    End Sub


#End Region

End Class
End Namespace
