' A form for one record with a name, a code, a company, start and end dates and a value, which
' either saves the record or turns its fields into a search filter. On first load Page_Load sets
' the labels and, when the query string has an id, loads the record through s_enlazar, which also
' picks the form state. The inherited state (INSERCION, EDICION or BUSQUEDA) drives
' s_cambiarEstadoControles, which sets styles, range controls and whether the company is required.
' The save button then either persists through s_guardarFormulario or sends the SQL condition
' built by f_str_obtenerFiltro to the grid through OnActualizaGrilla.
Imports capadatos
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_seg_gen_presupuestoEmpresa_N
    Inherits formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar from Aplicacion.f_bol_registroEditable. It decides whether the company
    ''' is bound by id or by display text and whether the form ends read-only. As an instance field
    ''' it is False again on each new request.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

#Region "Métodos"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and record data are bound only on the first request; on postbacks the controls
        ' keep their values from view state.
        If Not IsPostBack Then
            s_inicializarControles()

            ' The query string text is converted to Integer on the call, and s_enlazar ignores ids
            ' of 0 or below.
            If Request.QueryString("id") <> "" Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' In EDICION state the button does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' If s_guardarFormulario throws, OnActualizaGrilla is not reached, so the grid is only
        ' told to refresh after a successful save.
        If a_enu_estadoFormulario = enu_estadoFormulario.INSERCION Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA Then
            ' In search mode nothing is saved; the filter text travels as the command argument for
            ' the grid to apply.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))

        End If
    End Sub

    ''' <summary>
    ''' Toggles the help bubbles on the form fields each time the checkbox changes.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Sub s_inicializarControles()
        lbl_presupuestoEmpresa.Text = Resources.res_metadata.gen_presupuestoempresa_presupuestoempresa
        lbl_presupuestoEmpresa_codigo.Text = Resources.res_metadata.gen_presupuestoempresa_presupuestoempresa_codigo
        lbl_id_empresa.Text = Resources.res_metadata.gen_presupuestoempresa_id_empresa
        lbl_fechaInicio_ff.Text = Resources.res_metadata.gen_presupuestoempresa_fechainicio_ff
        lbl_fechaFin_ff.Text = Resources.res_metadata.gen_presupuestoempresa_fechafin_ff
        lbl_Valor.Text = Resources.res_metadata.gen_presupuestoempresa_valor
        ' The allowed extra character for the value box is the current culture's currency decimal
        ' separator. Only when that separator is a comma does the box get the pulsaNumero key
        ' handler.
        ftb_Valor.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_Valor.ValidChars = "," Then
            txt_Valor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If


        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' The base state handling runs first, then each state sets its own CSS classes: "_blo" for
    ''' read-only view, "_bus" for search and plain classes for insert or edit.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.EDICION Then
            Me.s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_presupuestoEmpresa.CssClass = "txt_formulario_blo"
            txt_presupuestoEmpresa_codigo.CssClass = "txt_formulario_blo"
            bus_empresa.CssClass = "_blo"
            fec_fechaInicio_ff.CssClass = "txt_fecha_blo"
            fec_fechaInicio_ff.CssClassHora = "txt_hora_blo"
            fec_fechaFin_ff.CssClass = "txt_fecha_blo"
            fec_fechaFin_ff.CssClassHora = "txt_hora_blo"
            txt_Valor.CssClass = "txt_precio_blo"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA Then
            ' Loaded values are cleared on entering search so they do not become filter criteria,
            ' since f_str_obtenerFiltro reads these same controls.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_presupuestoEmpresa.CssClass = "txt_formulario_bus"
            txt_presupuestoEmpresa_codigo.CssClass = "txt_formulario_bus"
            bus_empresa.CssClass = "_bus"
            fec_fechaInicio_ff.CssClass = "txt_fecha_bus"
            fec_fechaInicio_ff.CssClassHora = "txt_hora_bus"
            fec_fechaFin_ff.CssClass = "txt_fecha_bus"
            fec_fechaFin_ff.CssClassHora = "txt_hora_bus"
            txt_Valor.CssClass = "txt_precio_bus"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.INSERCION Then
            Me.s_ocultarControlesBusqueda()
            ' Only the insert state makes the company required; the other two states call
            ' s_quitarPropiedadesEdicion instead.
            Me.s_controlesEdicion()
            txt_presupuestoEmpresa.CssClass = "txt_formulario"
            txt_presupuestoEmpresa_codigo.CssClass = "txt_formulario"
            bus_empresa.CssClass = ""
            fec_fechaInicio_ff.CssClass = "txt_fecha"
            fec_fechaInicio_ff.CssClassHora = "txt_hora"
            fec_fechaFin_ff.CssClass = "txt_fecha"
            fec_fechaFin_ff.CssClassHora = "txt_hora"
            txt_Valor.CssClass = "txt_precio"

        End If

    End Sub

    ''' <summary>
    ''' Clears the main fields only; the upper-bound search controls keep their values.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_presupuestoEmpresa.Text = ""
        txt_presupuestoEmpresa_codigo.Text = ""
        bus_empresa.s_limpiar()
        fec_fechaInicio_ff.FechaSeleccionada = Nothing
        fec_fechaFin_ff.FechaSeleccionada = Nothing
        txt_Valor.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Moves the browser focus to the first field by its client id.
        SetFocus(txt_presupuestoEmpresa.ClientID)
    End Sub

    ''' <summary>
    ''' Does nothing for ids of 0 or below, so the form keeps its blank defaults.
    ''' </summary>
    Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            ' The record is read with the current user's id. Its uid, not the numeric id, is what
            ' the editability check receives.
            Dim gen_presupuestoEmpresa As New samm_datos.gen_presupuestoEmpresa(p_int_idRegistro, web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = gen_presupuestoEmpresa.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_presupuestoEmpresa")

            ' For a record that cannot be edited, the auxiliary lookup is loaded so the company
            ' can be shown by name instead of by id.
            If Not m_bol_registroEditable Then
                gen_presupuestoEmpresa.f_str_enlazarAuxiliares()
            End If

            txt_presupuestoEmpresa.Text = gen_presupuestoEmpresa.a_str_presupuestoEmpresa
            txt_presupuestoEmpresa_codigo.Text = gen_presupuestoEmpresa.a_str_presupuestoEmpresa_codigo

            If m_bol_registroEditable Then
                bus_empresa.ValorSeleccionado = gen_presupuestoEmpresa.a_int_id_empresa
                bus_empresa.a_str_texto = ""
            Else
                bus_empresa.a_str_texto = gen_presupuestoEmpresa.a_str_empresa_aux
            End If

            fec_fechaInicio_ff.FechaSeleccionada = gen_presupuestoEmpresa.a_dat_fechaInicio_ff
            fec_fechaFin_ff.FechaSeleccionada = gen_presupuestoEmpresa.a_dat_fechaFin_ff

            ' Formatted as currency in the current culture, so the text includes the culture's
            ' symbol and separators.
            txt_Valor.Text = String.Format("{0:C}", gen_presupuestoEmpresa.a_dbl_Valor)


            ' Because this runs only for ids above 0, an editable record ends in INSERCION (an
            ' editable form) when the user may edit and in EDICION otherwise. A record that is not
            ' editable always ends in EDICION.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.INSERCION
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.INSERCION
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.EDICION
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.EDICION
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fields left empty are not assigned, so on update they keep the values read from the stored
    ''' record. A company value of -1 means no company was chosen.
    ''' </summary>
    Sub s_guardarFormulario()
        Dim gen_presupuestoEmpresa As New samm_datos.gen_presupuestoEmpresa(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim mstr_error As String = ""

        gen_presupuestoEmpresa.a_str_presupuestoEmpresa = txt_presupuestoEmpresa.Text
        gen_presupuestoEmpresa.a_str_presupuestoEmpresa_codigo = txt_presupuestoEmpresa_codigo.Text
        If bus_empresa.ValorSeleccionado <> -1 Then
            gen_presupuestoEmpresa.a_int_id_empresa = bus_empresa.ValorSeleccionado
        End If

        If fec_fechaInicio_ff.Texto <> "" Then
            gen_presupuestoEmpresa.a_dat_fechaInicio_ff = fec_fechaInicio_ff.FechaSeleccionada
        End If

        If fec_fechaFin_ff.Texto <> "" Then
            gen_presupuestoEmpresa.a_dat_fechaFin_ff = fec_fechaFin_ff.FechaSeleccionada
        End If
        If txt_Valor.Text <> "" Then
            gen_presupuestoEmpresa.a_dbl_Valor = txt_Valor.Text
        End If


        ' Id 0 means a new record: insert passes the license and the current company; any other id
        ' updates the existing row.
        If a_int_idRegistroSeleccionado = 0 Then
            mstr_error = gen_presupuestoEmpresa.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
        Else
            mstr_error = gen_presupuestoEmpresa.f_strActualizar(Nothing)
        End If

        ' A non-empty string from insert or update means failure. The exception stops the method
        ' before the id is updated and before any script closes the window.
        If mstr_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & mstr_error)
        End If

        ' After an insert this picks up the id the data object now holds, so the opener receives
        ' the new record's id.
        a_int_idRegistroSeleccionado = gen_presupuestoEmpresa.a_int_id

        ' With "nx" present, the opener window receives the new id through capturarNuevoID,
        ' together with the name of its s_busquedaAvanzada_ function built from nx. That name is
        ' JavaScript-encoded because it comes from the query string.
        If Request.QueryString("nx") <> "" Then
            CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' The state is refreshed after saving so the controls match the current mode.
        Me.s_cambiarEstadoControles()

    End Sub

    ''' <summary>
    ''' Returns a SQL WHERE fragment for the grid. Starting with "1=1" lets every criterion be
    ''' appended with " and", and with no criteria the fragment matches all rows.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim mstr_sql As String

        mstr_sql = "1=1"

        ' Text criteria are substring LIKE matches with single quotes doubled, so O'Neil becomes
        ' like '%O''Neil%'.
        If txt_presupuestoEmpresa.Text <> "" Then
            mstr_sql = mstr_sql & " and [presupuestoEmpresa] like '%" & txt_presupuestoEmpresa.Text.Replace("'", "''") & "%'"
        End If
        If txt_presupuestoEmpresa_codigo.Text <> "" Then
            mstr_sql = mstr_sql & " and [presupuestoEmpresa_codigo] like '%" & txt_presupuestoEmpresa_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' -1 is the company picker's no-selection value, so no company clause is added.
        If bus_empresa.ValorSeleccionado <> -1 Then
            mstr_sql = mstr_sql & " and [id_empresa] =" & bus_empresa.ValorSeleccionado
        End If
        If fec_fechaInicio_ff.Texto <> "" Then
            ' The main date field is the lower bound and the _bus field is the upper bound, both
            ' inclusive. Dates are written as dd/MM/yyyy to match convert style 103. Only the date
            ' part is sent, so the upper bound is written as before midnight of the next day.
            mstr_sql = mstr_sql & " and [fechaInicio_ff] >= convert(smalldatetime, '" & Format(fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaInicio_ff_bus.Texto <> "" Then
            mstr_sql = mstr_sql & " and [fechaInicio_ff] < convert(smalldatetime, '" & Format(DateAdd(DateInterval.Day, 1, fec_fechaInicio_ff_bus.FechaSeleccionada), "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaFin_ff.Texto <> "" Then
            mstr_sql = mstr_sql & " and [fechaFin_ff] >= convert(smalldatetime, '" & Format(fec_fechaFin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaFin_ff_bus.Texto <> "" Then
            mstr_sql = mstr_sql & " and [fechaFin_ff] < convert(smalldatetime, '" & Format(DateAdd(DateInterval.Day, 1, fec_fechaFin_ff_bus.FechaSeleccionada), "dd/MM/yyyy") & "',103)"
        End If
        ' The main value box is the lower bound and txt_Valor_bus the upper bound, both inclusive.
        ' Non-numeric text is skipped instead of raising an error.
        If txt_Valor.Text <> "" And IsNumeric(txt_Valor.Text) Then
            ' The number is parsed in the current culture and written in the invariant culture, so
            ' SQL always gets a dot. For example, "1234,5" in a comma culture becomes 1234.5.
            mstr_sql = mstr_sql & " and [Valor] >= " & CDbl(txt_Valor.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_Valor_bus.Text <> "" And IsNumeric(txt_Valor_bus.Text) Then
            mstr_sql = mstr_sql & " and [Valor] <= " & CDbl(txt_Valor_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If


        Return mstr_sql
    End Function

    ''' <summary>
    ''' Each field shows its help bubble on click or focus and hides it on blur or keypress. While
    ''' help is on, this replaces txt_Valor's pulsaNumero key handler.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_presupuestoEmpresa.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa & "')"
        txt_presupuestoEmpresa.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa & "')"
        txt_presupuestoEmpresa.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_presupuestoEmpresa.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_presupuestoEmpresa_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa_codigo & "')"
        txt_presupuestoEmpresa_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa_codigo & "')"
        txt_presupuestoEmpresa_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_presupuestoEmpresa_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_empresa.textoBocadillo = Resources.res_campoAyuda.gen_presupuestoempresa_id_empresa
        fec_fechaInicio_ff.TextoBocadillo = Resources.res_campoAyuda.gen_presupuestoempresa_fechainicio_ff
        fec_fechaFin_ff.TextoBocadillo = Resources.res_campoAyuda.gen_presupuestoempresa_fechafin_ff
        txt_Valor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_valor & "')"
        txt_Valor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_valor & "')"
        txt_Valor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Valor.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Removes only the show handlers. The onblur and onkeypress handlers that hide the bubble stay
    ''' in place, except that txt_Valor gets pulsaNumero back when the separator is a comma.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_presupuestoEmpresa.Attributes("onclick") = ""
        txt_presupuestoEmpresa.Attributes("onfocus") = ""
        txt_presupuestoEmpresa_codigo.Attributes("onclick") = ""
        txt_presupuestoEmpresa_codigo.Attributes("onfocus") = ""
        bus_empresa.textoBocadillo = ""
        fec_fechaInicio_ff.TextoBocadillo = ""
        fec_fechaFin_ff.TextoBocadillo = ""
        txt_Valor.Attributes("onclick") = ""
        txt_Valor.Attributes("onfocus") = ""
        If ftb_Valor.ValidChars = "," Then
            txt_Valor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
    End Sub

    ''' <summary>
    ''' Shows the from and to labels and the upper-bound controls for both date ranges and the value
    ''' range that f_str_obtenerFiltro reads.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_fechaInicio_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaInicio_ff_busA.Text = Resources.res_controles.a
        lbl_fechaInicio_ff_busDesde.Visible = True
        lbl_fechaInicio_ff_busA.Visible = True
        fec_fechaInicio_ff_bus.Visible = True
        lbl_fechaFin_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaFin_ff_busA.Text = Resources.res_controles.a
        lbl_fechaFin_ff_busDesde.Visible = True
        lbl_fechaFin_ff_busA.Visible = True
        fec_fechaFin_ff_bus.Visible = True
        lbl_Valor_busDesde.Text = Resources.res_controles.desde
        lbl_Valor_busA.Text = Resources.res_controles.a
        lbl_Valor_busDesde.Visible = True
        lbl_Valor_busA.Visible = True
        txt_Valor_bus.Visible = True
    End Sub
    ''' <summary>
    ''' Hides every upper-bound control, so in insert and read-only states those values do not
    ''' appear on the form.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_fechaInicio_ff_busDesde.Visible = False
        lbl_fechaInicio_ff_busA.Visible = False
        fec_fechaInicio_ff_bus.Visible = False
        lbl_fechaFin_ff_busDesde.Visible = False
        lbl_fechaFin_ff_busA.Visible = False
        fec_fechaFin_ff_bus.Visible = False
        lbl_Valor_busDesde.Visible = False
        lbl_Valor_busA.Visible = False
        txt_Valor_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Establece las propiedades de los controles de tipo objetoWeb necesarios para la edicion
    ''' </summary>
    Private Sub s_controlesEdicion()

        ' The company becomes required within the "form" validation group.
        bus_empresa.a_str_grupoValidacion = "form"
        bus_empresa.a_bln_obligatorio = True

    End Sub

    ''' <summary>
    ''' Lifting the requirement lets search and read-only states post back with no company chosen.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_empresa.a_bln_obligatorio = False
    End Sub

#End Region

End Class
End Namespace
