' Drives a form for range-based tariff records, each with a name, a code, a linked tariff and
' start, end and price amounts, through search, read-only, create and duplicate states. s_enlazar
' loads a record, sets whether it can be edited and picks the state. s_cambiarEstadoControles then
' restyles the fields and shows or hides the extra search boxes to match that state. On the save
' button, the creating and duplicating states write through s_guardarFormulario, and the search
' state builds a SQL WHERE fragment with f_str_obtenerFiltro. Both then raise OnActualizaGrilla so
' the host can refresh its grid. Number text is read and written in the current culture, and only
' the filter turns it into invariant literals.
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports System
Imports System.Globalization
Namespace samm_componentes
Partial Class controles_seg_cat_tarifaRango
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable. When False, the tariff is shown as
    ''' text instead of by id, and the form is locked in the consultando state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels, validators and key handlers are set only on the first request, not again on
        ' postbacks.
        If Not IsPostBack Then
            s_inicializarControles()

        End If
    End Sub

    ''' <summary>
    ''' What the save button does depends on the form state; any state other than these three does
    ''' nothing. s_guardarFormulario throws when saving fails, so the grid refresh and the panel
    ''' update run only after a successful write.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.creando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' In search mode nothing is saved. The host receives the filter text as the command
            ' argument of an "ActualizaGrilla" command.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Switches the help bubbles on or off for every field at once. Turning them off also
        ' restores the numeric key handlers that the help mode replaced.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#Region "Metodos heredados"
    ''' <summary>
    ''' Inicializa textos y mensajes de ayuda de los controles
    ''' </summary>
    Public Sub s_inicializarControles()

        Me.lbl_tarifaRango.Text = Resources.res_metadata.cat_tarifarango_tarifarango
        Me.lbl_tarifaRango_codigo.Text = Resources.res_metadata.cat_tarifarango_tarifarango_codigo
        Me.lbl_id_tarifa.Text = Resources.res_metadata.cat_tarifarango_id_tarifa

        Me.lbl_rangoInicio.Text = Resources.res_metadata.cat_tarifarango_rangoinicio
        ' The extra character allowed in the amount box is the current culture's currency decimal
        ' separator, for example "." under en-US or "," under es-ES.
        Me.ftb_rangoInicio.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_rangoInicio.ValidChars = "," Then
            ' The pulsaNumero key handler is attached only when that separator is a comma.
            ' quitarToolTipAyuda re-attaches it under the same condition.
            txt_rangoInicio.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        Me.lbl_rangoFin.Text = Resources.res_metadata.cat_tarifarango_rangofin
        Me.ftb_rangoFin.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_rangoFin.ValidChars = "," Then
            txt_rangoFin.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        Me.lbl_precio.Text = Resources.res_metadata.cat_tarifarango_precio
        Me.ftb_precio.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_precio.ValidChars = "," Then
            txt_precio.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' The base class runs first; this override then applies per-state CSS classes. The "_blo"
    ''' suffix marks read-only fields, "_bus" marks search fields and no suffix marks editable ones.
    ''' The editando state matches none of these branches, so the classes from the previous state
    ''' stay in place.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        'Habilitar o no los controles de acuerdo al estado del formulario
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.consultando Then
            s_ocultarControlesBusqueda()

            txt_tarifaRango.CssClass = "txt_formulario_blo"
            txt_tarifaRango_codigo.CssClass = "txt_formulario_blo"
            bus_tarifa.CssClass = "_blo"
            txt_rangoInicio.CssClass = "txt_numero_blo"
            txt_rangoFin.CssClass = "txt_numero_blo"
            txt_precio.CssClass = "txt_numero_blo"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' The fields are cleared before entering search mode so the values of the record last
            ' shown are not used as filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_tarifaRango.CssClass = "txt_formulario_bus"
            txt_tarifaRango_codigo.CssClass = "txt_formulario_bus"
            bus_tarifa.CssClass = "_bus"
            txt_rangoInicio.CssClass = "txt_numero_bus"
            txt_rangoFin.CssClass = "txt_numero_bus"
            txt_precio.CssClass = "txt_numero_bus"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.creando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            ' Outside search mode the second "to" boxes are hidden, so each amount shows as a
            ' single value again.
            s_ocultarControlesBusqueda()

            txt_tarifaRango.CssClass = "txt_formulario"
            txt_tarifaRango_codigo.CssClass = "txt_formulario"
            bus_tarifa.CssClass = ""
            txt_rangoInicio.CssClass = "txt_numero"
            txt_rangoFin.CssClass = "txt_numero"
            txt_precio.CssClass = "txt_numero"

        End If
    End Sub


    ''' <summary>
    ''' Only the main fields are cleared. The "_bus" upper-bound boxes keep their text.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        'Poner todos los valores de los controles vacios
        Me.txt_tarifaRango.Text = ""
        Me.txt_tarifaRango_codigo.Text = ""
        bus_tarifa.s_limpiar()
        Me.txt_rangoInicio.Text = ""
        Me.txt_rangoFin.Text = ""
        Me.txt_precio.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the name field, the first field of the form.
        SetFocus(Me.txt_tarifaRango.ClientID)
    End Sub

#End Region

    ''' <summary>
    ''' Metodo invocado para inicializar los controles y sus datos 
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro a seleccionar</param>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' Ids of zero or below change nothing, and the fields keep their current values. Otherwise
        ' the record is loaded for the current user, and its id and uid are stored on the base
        ' form for later saves.
        Dim tarifaRango As samm_datos.cat_tarifaRango

        If p_int_idRegistro > 0 Then

            tarifaRango = New samm_datos.cat_tarifaRango(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = tarifaRango.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_tarifaRango")
            If Not m_bol_registroEditable Then
                ' Auxiliary data is loaded only for locked records, because only they show the
                ' tariff as the text a_str_tarifa_aux.
                tarifaRango.f_str_enlazarAuxiliares()
            End If

            Me.txt_tarifaRango.Text = tarifaRango.a_str_tarifaRango
            Me.txt_tarifaRango_codigo.Text = tarifaRango.a_str_tarifaRango_codigo
            If m_bol_registroEditable Then
                ' An editable record sets the selector by id and clears its text, so the selector
                ' shows the tariff through its selected value.
                Me.bus_tarifa.ValorSeleccionado = tarifaRango.a_int_id_tarifa
                Me.bus_tarifa.a_str_texto = ""
            Else
                Me.bus_tarifa.a_str_texto = tarifaRango.a_str_tarifa_aux
            End If
            ' "F" gives fixed-point text with the culture's default number of decimals and no
            ' group separators. For example, 1234.5 becomes "1234.50" under en-US and "1234,50"
            ' under es-ES, which CDbl can read back when saving.
            txt_rangoInicio.Text = String.Format("{0:F}", tarifaRango.a_dbl_rangoInicio)
            txt_rangoFin.Text = String.Format("{0:F}", tarifaRango.a_dbl_rangoFin)
            txt_precio.Text = String.Format("{0:F}", tarifaRango.a_dbl_precio)
            If m_bol_registroEditable Then
                ' The selected id was just set to a positive value, so here the edit permission
                ' decides between editando and consultando.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editando
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consultando
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consultando
            End If
        End If
    End Sub


    ''' <summary>
    ''' Guardar los cambios realizados en el formulario
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim tarifaRango As samm_datos.cat_tarifaRango
        Dim str_error As String = ""

        ' The selected id is 0 for a new or duplicated record, so the object is loaded with id 0
        ' and is later inserted instead of updated.
        tarifaRango = New samm_datos.cat_tarifaRango(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

        tarifaRango.a_str_tarifaRango = txt_tarifaRango.Text
        tarifaRango.a_str_tarifaRango_codigo = txt_tarifaRango_codigo.Text
        ' A selector value of -1 means no tariff was chosen, and then the object keeps the tariff
        ' id it was loaded with.
        If bus_tarifa.ValorSeleccionado <> -1 Then
            tarifaRango.a_int_id_tarifa = bus_tarifa.ValorSeleccionado
        End If
        If (Me.txt_rangoInicio.Text <> "") Then
            ' CDbl reads the text in the current culture, so "12,5" under es-ES gives 12.5. Text
            ' it cannot read raises an exception before any write, and empty text is stored as 0.
            tarifaRango.a_dbl_rangoInicio = CDbl(Me.txt_rangoInicio.Text)
        Else
            tarifaRango.a_dbl_rangoInicio = 0.0
        End If
        If (Me.txt_rangoFin.Text <> "") Then
            tarifaRango.a_dbl_rangoFin = CDbl(Me.txt_rangoFin.Text)
        Else
            tarifaRango.a_dbl_rangoFin = 0.0
        End If
        If (Me.txt_precio.Text <> "") Then
            tarifaRango.a_dbl_precio = CDbl(Me.txt_precio.Text)
        Else
            tarifaRango.a_dbl_precio = 0.0
        End If
        If a_int_idRegistroSeleccionado = 0 Then
            ' The insert receives the licence and the current company. For a duplicate, the rows
            ' in the intermediate tables are then copied from a_int_idRegistroDuplicar to the new
            ' id, and this happens only when the insert returned no error.
            str_error = tarifaRango.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
            If str_error = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_tarifaRango", Me.a_int_idRegistroDuplicar, tarifaRango.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("cat_tarifaRango"), samm_web.web.f_str_licencia(True))

            End If
        Else
            str_error = tarifaRango.f_strActualizar(Nothing)
        End If
        If str_error <> "" Then
            ' A non-empty error string becomes an exception, so callers such as imbGuardar_Click
            ' stop before refreshing anything.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If

        ' After an insert the id goes from 0 to the new id, so the controls are restyled for the
        ' saved record. An update keeps the same id and changes nothing here.
        If Me.a_int_idRegistroSeleccionado <> tarifaRango.a_int_id Then
            Me.a_int_idRegistroSeleccionado = tarifaRango.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub


    ''' <summary>
    ''' Construir la sentencia de filtrado de datos en la base de datos
    ''' </summary>
    ''' <returns>String con sentencia sql</returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' The filter starts from "1=1" so that every condition can be added with a leading " and".
        ' Fields left empty add no condition, so a blank search returns all rows.
        Dim str_filtro As String = "1=1"

        If txt_tarifaRango.Text <> "" Then
            ' Single quotes are doubled, and the text is matched anywhere in the column through
            ' the surrounding % wildcards.
            str_filtro = str_filtro & " and [tarifaRango] like '%" & txt_tarifaRango.Text.Replace("'", "''") & "%'"
        End If
        If txt_tarifaRango_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [tarifaRango_codigo] like '%" & txt_tarifaRango_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_tarifa.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_tarifa] =" & CStr(bus_tarifa.ValorSeleccionado)
        End If
        If txt_rangoInicio.Text <> "" Then
            ' Each amount is searched as a range: the main box gives the lower bound and its
            ' "_bus" box the upper bound. For example, 10 and 20 produce " and [rangoInicio] >= 10
            ' and [rangoInicio] <= 20", and either bound may be left empty.
            str_filtro = str_filtro & " and [rangoInicio] >= " & f_str_numeroFiltro(txt_rangoInicio.Text)
        End If
        If txt_rangoInicio_bus.Text <> "" Then
            str_filtro = str_filtro & " and [rangoInicio] <= " & f_str_numeroFiltro(txt_rangoInicio_bus.Text)
        End If
        If txt_rangoFin.Text <> "" Then
            str_filtro = str_filtro & " and [rangoFin] >= " & f_str_numeroFiltro(txt_rangoFin.Text)
        End If
        If txt_rangoFin_bus.Text <> "" Then
            str_filtro = str_filtro & " and [rangoFin] <= " & f_str_numeroFiltro(txt_rangoFin_bus.Text)
        End If
        If txt_precio.Text <> "" Then
            str_filtro = str_filtro & " and [precio] >= " & f_str_numeroFiltro(txt_precio.Text)
        End If
        If txt_precio_bus.Text <> "" Then
            str_filtro = str_filtro & " and [precio] <= " & f_str_numeroFiltro(txt_precio_bus.Text)
        End If
        Return str_filtro
    End Function

    ''' <summary>
    ''' Convierte el texto de un numero en un literal numerico valido para sql
    ''' </summary>
    Private Function f_str_numeroFiltro(p_str_texto As String) As String
        ' Text is parsed in the current culture, with NumberStyles.Any allowing symbols and group
        ' separators, and is written back in the invariant culture. For example, "1.234,5" under
        ' es-ES becomes "1234.5", so the SQL always gets a dot as the decimal point.
        Dim dbl_valor As Double
        If Double.TryParse(p_str_texto, NumberStyles.Any, CultureInfo.CurrentCulture, dbl_valor) Then
            Return dbl_valor.ToString(CultureInfo.InvariantCulture)
        End If
        ' Unreadable text becomes NULL. Under standard SQL null semantics the comparison is then
        ' not true, so that condition matches no rows instead of breaking the statement.
        Return "NULL"
    End Function

    ''' <summary>
    ''' Funcion para establecer la funcionalidad de tooltip de ayuda en los controles del formulario
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        ' The help text is placed inside a single-quoted JavaScript string. Click and focus show
        ' the bubble, while blur and any keypress hide it.
        txt_tarifaRango.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_tarifarango & "')"
        txt_tarifaRango.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_tarifarango & "')"
        txt_tarifaRango.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tarifaRango.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_tarifaRango_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_tarifarango_codigo & "')"
        txt_tarifaRango_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_tarifarango_codigo & "')"
        txt_tarifaRango_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tarifaRango_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The tariff selector takes its help through its own property instead of through
        ' attributes.
        bus_tarifa.textoBocadillo = Resources.res_campoAyuda.cat_tarifarango_id_tarifa

        txt_rangoInicio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_rangoinicio & "')"
        txt_rangoInicio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_rangoinicio & "')"
        txt_rangoInicio.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This replaces the pulsaNumero handler on the amount fields for as long as help is on.
        txt_rangoInicio.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_rangoFin.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_rangofin & "')"
        txt_rangoFin.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_rangofin & "')"
        txt_rangoFin.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_rangoFin.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_precio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_precio & "')"
        txt_precio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifarango_precio & "')"
        txt_precio.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_precio.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    ''' <summary>
    ''' Funcion para quitar la funcionalidad de tooltip de ayuda en los controles del formulario
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        ' Only click and focus are cleared, so the blur and keypress handlers that hide the bubble
        ' remain after help is switched off.
        txt_tarifaRango.Attributes("onclick") = ""
        txt_tarifaRango.Attributes("onfocus") = ""

        txt_tarifaRango_codigo.Attributes("onclick") = ""
        txt_tarifaRango_codigo.Attributes("onfocus") = ""
        bus_tarifa.textoBocadillo = ""

        txt_rangoInicio.Attributes("onclick") = ""
        txt_rangoInicio.Attributes("onfocus") = ""
        ' The same comma check as s_inicializarControles puts back the numeric key handler that
        ' the help mode overwrote.
        If CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "," Then
            txt_rangoInicio.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        txt_rangoFin.Attributes("onclick") = ""
        txt_rangoFin.Attributes("onfocus") = ""
        If CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "," Then
            txt_rangoFin.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        txt_precio.Attributes("onclick") = ""
        txt_precio.Attributes("onfocus") = ""
        If CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "," Then
            txt_precio.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

    End Sub

    ''' <summary>
    ''' Funcion para poner los controles correspondientes al modo de busqueda
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        ' Shows the "from" and "to" labels and the second box for each amount. The text in these
        ' boxes becomes the upper bound in f_str_obtenerFiltro.
        lbl_rangoInicio_busDesde.Text = Resources.res_controles.desde
        lbl_rangoInicio_busA.Text = Resources.res_controles.a
        lbl_rangoInicio_busDesde.Visible = True
        lbl_rangoInicio_busA.Visible = True
        txt_rangoInicio_bus.Visible = True

        lbl_rangoFin_busDesde.Text = Resources.res_controles.desde
        lbl_rangoFin_busA.Text = Resources.res_controles.a
        lbl_rangoFin_busDesde.Visible = True
        lbl_rangoFin_busA.Visible = True
        txt_rangoFin_bus.Visible = True

        lbl_precio_busDesde.Text = Resources.res_controles.desde
        lbl_precio_busA.Text = Resources.res_controles.a
        lbl_precio_busDesde.Visible = True
        lbl_precio_busA.Visible = True
        txt_precio_bus.Visible = True

    End Sub

    ''' <summary>
    ''' Funcion para ocultar los controles correspondientes al modo de busqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        ' Hides every search-only control. Their text is not cleared here, but it is only read
        ' while the form is in the buscando state.
        lbl_rangoInicio_busDesde.Visible = False
        lbl_rangoInicio_busA.Visible = False
        txt_rangoInicio_bus.Visible = False

        lbl_rangoFin_busDesde.Visible = False
        lbl_rangoFin_busA.Visible = False
        txt_rangoFin_bus.Visible = False

        lbl_precio_busDesde.Visible = False
        lbl_precio_busA.Visible = False
        txt_precio_bus.Visible = False

    End Sub
End Class
End Namespace
