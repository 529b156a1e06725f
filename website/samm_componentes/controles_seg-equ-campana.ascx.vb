' A user control that shows, edits and searches a single equ_campana record. On first load it sets
' label texts and, when the query string carries an id, loads that record into the fields. The
' form state held in a_enu_estadoFormulario decides what the save button does, and
' s_cambiarEstadoControles uses it to restyle fields and set validation. While inserting, the
' button saves the record, closes the window through a script and tells the grid a record was
' saved. While searching, it sends a SQL filter built from the fields to the grid.
Imports System.Text.RegularExpressions
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion

Namespace samm_componentes
Partial Class controles_seg_equ_campana_N
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Runs only on the first request, so a postback keeps what the user typed. A non-numeric id
    ''' makes CInt throw, while an empty id leaves the fields blank.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()

            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Set by s_enlazar from the editable check. It is a plain field, so it holds its value only
    ''' for the request in which s_enlazar ran. It decides whether the lookups get ids or only
    ''' display text.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' Only the insertando and buscando states act. Any other state does nothing. If
    ''' s_guardarFormulario throws, the guardarRegistro event is not raised.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insertando Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub
    ''' <summary>
    ''' Adds or removes the help bubbles on every field, depending on the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    Sub s_inicializarControles()
        lbl_campana.Text = Resources.res_metadata.equ_campana_campana
        lbl_campana_codigo.Text = Resources.res_metadata.equ_campana_campana_codigo
        lbl_id_tercero.Text = Resources.res_metadata.equ_campana_id_tercero
        lbl_id_catalogo_tempario.Text = Resources.res_metadata.equ_campana_id_catalogo_tempario
        lbl_detalleCampana.Text = Resources.res_metadata.equ_campana_detallecampana
        lbl_fechaInicio_ff.Text = Resources.res_metadata.equ_campana_fechainicio_ff
        lbl_fechafin_ff.Text = Resources.res_metadata.equ_campana_fechafin_ff
        lbl_activo.Text = Resources.res_metadata.equ_campana_activo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub
    'Activa o desactiva los controles para evitar modificación.
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base behaviour runs first, then each of three states sets CSS classes: suffix _blo
        ' for locked, _bus for search, none for edit. Any other state gets only the base
        ' behaviour.
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.enReposo Then 'Estados de edición
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_campana.CssClass = "txt_formulario_blo"
            txt_campana_codigo.CssClass = "txt_formulario_blo"
            bus_tercero.CssClass = "_blo"
            bus_catalogo_tempario.CssClass = "_blo"
            txt_detalleCampana.CssClass = "txt_formulario_blo"
            fec_fechaInicio_ff.CssClass = "txt_fecha_blo"
            fec_fechaInicio_ff.CssClassHora = "txt_hora_blo"
            fec_fechafin_ff.CssClass = "txt_fecha_blo"
            fec_fechafin_ff.CssClassHora = "txt_hora_blo"
            rbl_activo.CssClass = "rbl_blo"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then 'Estados de búsqueda
            ' The fields are cleared before search mode starts, so values from a loaded record do
            ' not become filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_campana.CssClass = "txt_formulario_bus"
            txt_campana_codigo.CssClass = "txt_formulario_bus"
            bus_tercero.CssClass = "_bus"
            bus_catalogo_tempario.CssClass = "_bus"
            txt_detalleCampana.CssClass = "txt_formulario_bus"
            fec_fechaInicio_ff.CssClass = "txt_fecha_bus"
            fec_fechaInicio_ff.CssClassHora = "txt_hora_bus"
            fec_fechafin_ff.CssClass = "txt_fecha_bus"
            fec_fechafin_ff.CssClassHora = "txt_hora_bus"
            rbl_activo.CssClass = "rbl_bus"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insertando Then 'Estado de inserción /edición
            s_ocultarControlesBusqueda()
            ' This is the only state that makes the dates and the catalog lookup required.
            s_controlesEdicion()
            txt_campana.CssClass = "txt_formulario"
            txt_campana_codigo.CssClass = "txt_formulario"
            bus_tercero.CssClass = ""
            bus_catalogo_tempario.CssClass = ""
            txt_detalleCampana.CssClass = "txt_formulario"
            fec_fechaInicio_ff.CssClass = "txt_fecha"
            fec_fechaInicio_ff.CssClassHora = "txt_hora"
            fec_fechafin_ff.CssClass = "txt_fecha"
            fec_fechafin_ff.CssClassHora = "txt_hora"
            rbl_activo.CssClass = "rbl"
        End If
    End Sub
    ''' <summary>
    ''' Dates are set to Date.MinValue and the radio list to Nothing, so f_str_obtenerFiltro and
    ''' s_guardarFormulario treat them as not set.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_campana.Text = ""
        txt_campana_codigo.Text = ""
        bus_tercero.s_limpiar()
        bus_catalogo_tempario.s_limpiar()
        txt_detalleCampana.Texto = ""
        fec_fechaInicio_ff.FechaSeleccionada = Date.MinValue
        fec_fechafin_ff.FechaSeleccionada = Date.MinValue
        rbl_activo.SelectedValue = Nothing
    End Sub
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Client-side focus goes to the first text box, found by its ClientID.
        SetFocus(txt_campana.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less leave the controls and state untouched.
        If p_int_idRegistro > 0 Then
            Dim l_equ_campana = New capadatos.samm_datos.equ_campana(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_equ_campana.f_str_getUid
            ' The edit check uses the record's uid and the table name.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "equ_campana")
            ' A read-only record loads its auxiliary data so the lookups can show display text
            ' instead of an id.
            If Not m_bol_registroEditable Then
                l_equ_campana.f_str_enlazarAuxiliares()
            End If
            txt_campana.Text = l_equ_campana.a_str_campana
            txt_campana_codigo.Text = l_equ_campana.a_str_campana_codigo
            ' An editable record gets the selected id in each lookup and blank text. A read-only
            ' one gets only the text, so its lookup value stays unset.
            If m_bol_registroEditable Then
                bus_tercero.ValorSeleccionado = l_equ_campana.a_int_id_tercero
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = l_equ_campana.a_str_tercero_aux
            End If
            If m_bol_registroEditable Then
                bus_catalogo_tempario.ValorSeleccionado = l_equ_campana.a_int_id_catalogo_tempario
                bus_catalogo_tempario.a_str_texto = ""
            Else
                bus_catalogo_tempario.a_str_texto = l_equ_campana.a_str_catalogo_tempario_aux
            End If
            txt_detalleCampana.Texto = l_equ_campana.a_str_detalleCampana
            fec_fechaInicio_ff.FechaSeleccionada = l_equ_campana.a_dat_fechaInicio_ff
            fec_fechafin_ff.FechaSeleccionada = l_equ_campana.a_dat_fechafin_ff
            ' The boolean maps to the radio values "1"/"0". Saving turns them back with CBool, so
            ' "1" gives True and "0" gives False.
            If l_equ_campana.a_bol_activo Then
                rbl_activo.SelectedValue = "1"
            Else
                rbl_activo.SelectedValue = "0"
            End If
            ' For an editable record, the edit permission decides between insertando and enReposo.
            ' A record that is not editable always ends in enReposo.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insertando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insertando
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.enReposo
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.enReposo
            End If
        End If
    End Sub
    Public Sub s_guardarFormulario()
        ' The record is built from the current id, so an id of 0 means a new record. Each value
        ' below overwrites only what the user set.
        Dim l_equ_campana = New capadatos.samm_datos.equ_campana(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_strError As String = ""
        l_equ_campana.a_str_campana = txt_campana.Text
        l_equ_campana.a_str_campana_codigo = txt_campana_codigo.Text
        ' A value of -1 means no selection, so the loaded id stays as it is.
        If bus_tercero.ValorSeleccionado <> -1 Then
            l_equ_campana.a_int_id_tercero = bus_tercero.ValorSeleccionado
        End If
        If bus_catalogo_tempario.ValorSeleccionado <> -1 Then
            l_equ_campana.a_int_id_catalogo_tempario = bus_catalogo_tempario.ValorSeleccionado
        End If
        l_equ_campana.a_str_detalleCampana = txt_detalleCampana.Texto
        ' An empty date text keeps the stored date rather than writing Date.MinValue.
        If fec_fechaInicio_ff.Texto <> "" Then l_equ_campana.a_dat_fechaInicio_ff = fec_fechaInicio_ff.FechaSeleccionada
        If fec_fechafin_ff.Texto <> "" Then l_equ_campana.a_dat_fechafin_ff = fec_fechafin_ff.FechaSeleccionada
        If rbl_activo.SelectedValue <> Nothing Then l_equ_campana.a_bol_activo = CBool(rbl_activo.SelectedValue)
        ' New records are inserted with the licence and current company. Existing ones are
        ' updated.
        If (a_int_idRegistroSeleccionado = 0) Then
            l_strError = l_equ_campana.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
        Else
            l_strError = l_equ_campana.f_strActualizar(Nothing)
        End If
        ' A non-empty error string aborts the save with an exception. The id, the window script
        ' and the styling are then left unchanged.
        If l_strError <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_strError)
        Else
            ' After an insert, the data object holds the new id, which the opener script needs.
            a_int_idRegistroSeleccionado = l_equ_campana.a_int_id
            Dim l_str_nx As String = Request.QueryString("nx")
            ' nx must be letters, digits, underscore or $, because it is joined into JavaScript.
            ' For nx "3", the opener gets capturarNuevoID(id,'s_busquedaAvanzada_3()') and the
            ' window then closes.
            If l_str_nx <> "" AndAlso Regex.IsMatch(l_str_nx, "^[\w$]+$") Then
                CType(Me.Page.Master, samm_web.MasterPage).
                    s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & l_str_nx & "()');window.close()", False)
            Else
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            ' Restyles the fields for the state after saving.
            s_cambiarEstadoControles()
        End If
    End Sub
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starts from "1=1" so every condition can be added with a leading " and".
        Dim l_str_filtro As String = "1=1"
        ' Text criteria use LIKE with wildcards on both sides. Single quotes are doubled, so
        ' O'Neil becomes like '%O''Neil%'.
        If txt_campana.Text <> "" Then l_str_filtro += " and [campana] like '%" & Replace(txt_campana.Text, "'", "''") & "%'"
        If txt_campana_codigo.Text <> "" Then l_str_filtro += " and [campana_codigo] like '%" & Replace(txt_campana_codigo.Text, "'", "''") & "%'"
        ' Lookup criteria are added only when a value is selected, that is, when the value is not
        ' -1.
        If bus_tercero.ValorSeleccionado <> -1 Then l_str_filtro += " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        If bus_catalogo_tempario.ValorSeleccionado <> -1 Then l_str_filtro += " and [id_catalogo_tempario] =" & bus_catalogo_tempario.ValorSeleccionado
        If txt_detalleCampana.Texto <> "" Then l_str_filtro += " and [detalleCampana] like '%" & Replace(txt_detalleCampana.Texto, "'", "''") & "%'"
        ' The main picker gives the lower bound. Its _bus pair gives the upper bound. Dates are
        ' written as dd/MM/yyyy and parsed with style 103, which SQL Server reads as
        ' day/month/year.
        If fec_fechaInicio_ff.Texto <> "" Then l_str_filtro += " and [fechaInicio_ff] >= convert(smalldatetime, '" & Format(fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        If fec_fechaInicio_ff_bus.Texto <> "" Then l_str_filtro += " and [fechaInicio_ff] <= convert(smalldatetime, '" & Format(fec_fechaInicio_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        If fec_fechafin_ff.Texto <> "" Then l_str_filtro += " and [fechafin_ff] >= convert(smalldatetime, '" & Format(fec_fechafin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        If fec_fechafin_ff_bus.Texto <> "" Then l_str_filtro += " and [fechafin_ff] <= convert(smalldatetime, '" & Format(fec_fechafin_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        ' The radio value "1" or "0" is added unquoted. No selection adds no condition.
        If rbl_activo.SelectedValue <> "" Then l_str_filtro += " and [activo] = " & rbl_activo.SelectedValue
        Return l_str_filtro
    End Function
    ''' <summary>
    ''' Help text is placed inside single-quoted JavaScript calls to s_mostrarBocadillo. Text boxes
    ''' show the bubble on click or focus and hide it on blur or keypress. The custom controls get
    ''' the text through their own bocadillo properties.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_campana.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana & "')"
        txt_campana.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana & "')"
        txt_campana.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_campana.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_campana_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana_codigo & "')"
        txt_campana_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana_codigo & "')"
        txt_campana_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_campana_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_tercero.textoBocadillo = Resources.res_campoAyuda.equ_campana_id_tercero
        bus_catalogo_tempario.textoBocadillo = Resources.res_campoAyuda.equ_campana_id_catalogo_tempario
        txt_detalleCampana.TextoBocadillo = Resources.res_campoAyuda.equ_campana_detallecampana
        fec_fechaInicio_ff.TextoBocadillo = Resources.res_campoAyuda.equ_campana_fechainicio_ff
        fec_fechafin_ff.TextoBocadillo = Resources.res_campoAyuda.equ_campana_fechafin_ff
        rbl_activo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_activo & "')"
        rbl_activo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_activo & "')"
        ' While the pointer is over the radio list, the document mousedown handler is removed so a
        ' click there does not hide the bubble. It is put back when the pointer leaves.
        rbl_activo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_activo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub
    ''' <summary>
    ''' Clears the show handlers and bubble texts set by establecerToolTipAyuda. The hide handlers
    ''' and the radio list mouse handlers are not touched.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_campana.Attributes("onclick") = ""
        txt_campana.Attributes("onfocus") = ""
        txt_campana_codigo.Attributes("onclick") = ""
        txt_campana_codigo.Attributes("onfocus") = ""
        bus_tercero.textoBocadillo = ""
        bus_catalogo_tempario.textoBocadillo = ""
        txt_detalleCampana.TextoBocadillo = ""
        fec_fechaInicio_ff.TextoBocadillo = ""
        fec_fechafin_ff.TextoBocadillo = ""
        rbl_activo.Attributes("onclick") = ""
        rbl_activo.Attributes("onfocus") = ""
    End Sub
    ''' <summary>
    ''' Shows the second date pickers and their from/to labels. These give the upper bounds in
    ''' f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_fechaInicio_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaInicio_ff_busA.Text = Resources.res_controles.a
        lbl_fechaInicio_ff_busDesde.Visible = True
        lbl_fechaInicio_ff_busA.Visible = True
        fec_fechaInicio_ff_bus.Visible = True
        lbl_fechafin_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechafin_ff_busA.Text = Resources.res_controles.a
        lbl_fechafin_ff_busDesde.Visible = True
        lbl_fechafin_ff_busA.Visible = True
        fec_fechafin_ff_bus.Visible = True
    End Sub
    ''' <summary>
    ''' Hides the upper-bound pickers outside search mode. Their hidden values are still read if
    ''' f_str_obtenerFiltro runs.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_fechaInicio_ff_busDesde.Visible = False
        lbl_fechaInicio_ff_busA.Visible = False
        fec_fechaInicio_ff_bus.Visible = False
        lbl_fechafin_ff_busDesde.Visible = False
        lbl_fechafin_ff_busA.Visible = False
        fec_fechafin_ff_bus.Visible = False
    End Sub
    ''' <summary>
    ''' Drops the required flags in the locked and search states, so empty dates or catalog do not
    ''' fail validation there.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        fec_fechaInicio_ff.a_bln_obligatorio = False
        fec_fechafin_ff.a_bln_obligatorio = False
        bus_catalogo_tempario.a_bln_obligatorio = False
    End Sub
    ''' <summary>
    ''' Puts the two dates and the catalog lookup in the "form" validation group and makes them
    ''' required. No other field is made required here.
    ''' </summary>
    Public Sub s_controlesEdicion()
        fec_fechaInicio_ff.a_str_grupoValidacion = "form"
        fec_fechaInicio_ff.a_bln_obligatorio = True
        fec_fechafin_ff.a_str_grupoValidacion = "form"
        fec_fechafin_ff.a_bln_obligatorio = True
        bus_catalogo_tempario.a_str_grupoValidacion = "form"
        bus_catalogo_tempario.a_bln_obligatorio = True
    End Sub
End Class
End Namespace
