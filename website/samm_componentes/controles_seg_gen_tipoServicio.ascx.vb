' A user control for editing, viewing and searching service-type records: name, code, warranty
' yes/no and warranty days. s_enlazar loads a record by id into the inputs and picks the form
' state from the record's editability and the user's edit permission. s_cambiarEstadoControles
' restyles the inputs for that state and shows the upper-bound days box only in search. The save
' button either writes the inputs back through s_guardarFormulario (insert for id 0, update
' otherwise) or, in search state, sends a SQL filter from f_str_obtenerFiltro in the grid-refresh
' event. The help checkbox adds or removes client-side help bubbles on each input.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.Resources
Imports website.samm_web

Namespace samm_componentes

    Partial Class controles_seg_gen_tipoServicio
        Inherits samm_web.formularioASCX

        ''' <summary>
        ''' Set only in s_enlazar, from the bound record's uid, so it stays False until a record
        ''' with a positive id is bound. It decides whether auxiliaries are loaded and whether the
        ''' form may enter edicion.
        ''' </summary>
        Private m_bol_registroEditable As Boolean

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Label and validation-header texts are assigned only on the first request.
            If Not IsPostBack Then
                s_inicializarControles()
            End If
        End Sub

        Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
            ' Edit and duplicate states both persist. If s_guardarFormulario throws, neither the
            ' grid event nor the update of the master page's "upp_barra" panel happens.
            If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarRegistro) Then
                s_guardarFormulario()
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
                ' Search saves nothing; the filter string travels as the command argument. In
                ' vista state the button does nothing.
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
            End If
        End Sub

        Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
            ''Establecer el evento que muestra la ventana de ayuda
            If chb_ayudaCampo.Checked Then
                ' Help text is wired through client attributes, so it takes effect when the
                ' control next renders.
                establecerToolTipAyuda()
            Else
                quitarToolTipAyuda()
            End If
        End Sub

        Public Sub s_inicializarControles()
            lbl_tipoServicio.Text = res_metadata.gen_tiposervicio_tiposervicio
            lbl_tipoServicio_codigo.Text = res_metadata.gen_tiposervicio_tiposervicio_codigo
            lbl_tieneGarantia.Text = res_metadata.gen_tiposervicio_tienegarantia
            lbl_diasGarantia.Text = res_metadata.gen_tiposervicio_diasgarantia

            ' Header of the validation summary that lists missing required fields.
            vlsFormulario.HeaderText = res_mensajes.camposObligatorios
        End Sub

        Protected Overrides Sub s_cambiarEstadoControles()
            ' The base runs first; the blocks below then apply state-specific CSS classes. A state
            ' matching none of them gets only the base behaviour.
            MyBase.s_cambiarEstadoControles()
            'Dependiendo del estado se establecen las propiedades de los controles
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.vista Then
                s_ocultarControlesBusqueda()
                txt_tipoServicio.CssClass = "txt_formulario_blo"
                txt_tipoServicio_codigo.CssClass = "txt_formulario_blo"
                rbl_tieneGarantia.CssClass = "rbl_blo"
                txt_diasGarantia.CssClass = "txt_entero_blo"
            End If
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
                ' Inputs are cleared on entering search so values from a bound record do not
                ' become filter criteria.
                s_limpiarControles()
                s_mostrarControlesBusqueda()
                txt_tipoServicio.CssClass = "txt_formulario_bus"
                txt_tipoServicio_codigo.CssClass = "txt_formulario_bus"
                rbl_tieneGarantia.CssClass = "rbl_bus"
                txt_diasGarantia.CssClass = "txt_entero_bus"
            End If
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarRegistro Then
                s_ocultarControlesBusqueda()
                txt_tipoServicio.CssClass = "txt_formulario"
                txt_tipoServicio_codigo.CssClass = "txt_formulario"
                rbl_tieneGarantia.CssClass = "rbl"
                txt_diasGarantia.CssClass = "txt_entero"
            End If
        End Sub

        Public Overrides Sub s_limpiarControles()
            txt_tipoServicio.Text = ""
            txt_tipoServicio_codigo.Text = ""
            ' Clears the warranty choice, so f_str_obtenerFiltro and s_guardarFormulario treat it
            ' as unset.
            rbl_tieneGarantia.SelectedValue = Nothing
            txt_diasGarantia.Text = ""

        End Sub

        Public Overrides Sub Focus()
            MyBase.Focus()
            ' Focus goes to the service-type text box through its client id.
            SetFocus(txt_tipoServicio.ClientID)
        End Sub

        Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
            ' Ids of zero or less leave the inputs, the selected id and the state unchanged.
            If p_int_idRegistro > 0 Then
                Dim objFormulario As New capadatos.samm_datos.gen_tipoServicio(p_int_idRegistro, web.f_int_usuarioActual)

                a_int_idRegistroSeleccionado = p_int_idRegistro
                a_str_uid = objFormulario.f_str_getUid
                ' Editability is decided per record from its uid and the table name.
                m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_tipoServicio")

                If Not m_bol_registroEditable Then
                    ' Auxiliaries are bound only for records that cannot be edited. The returned
                    ' string is not used.
                    objFormulario.f_str_enlazarAuxiliares()
                End If

                txt_tipoServicio.Text = objFormulario.a_str_tipoServicio
                txt_tipoServicio_codigo.Text = objFormulario.a_str_tipoServicio_codigo
                ' The Boolean maps to the radio values "1"/"0", which s_guardarFormulario turns
                ' back with CBool.
                If objFormulario.a_bol_tieneGarantia Then
                    rbl_tieneGarantia.SelectedValue = "1"
                Else
                    rbl_tieneGarantia.SelectedValue = "0"
                End If
                txt_diasGarantia.Text = CStr(objFormulario.a_int_diasGarantia)

                If m_bol_registroEditable Then
                    ' Editable records enter edicion only when the matching create or edit
                    ' permission holds; otherwise they open read-only in vista.
                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                        'Crear nuevo
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion
                    ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        'Editar existente
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion
                    Else
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.vista
                    End If
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.vista
                End If
            End If
        End Sub

        Public Sub s_guardarFormulario()
            ' The selected id decides the operation: 0 inserts a new row, any other value updates
            ' that record.
            Dim objFormulario As New capadatos.samm_datos.gen_tipoServicio(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            Dim str_resultado As String = ""

            objFormulario.a_str_tipoServicio = txt_tipoServicio.Text
            objFormulario.a_str_tipoServicio_codigo = txt_tipoServicio_codigo.Text
            ' An unset radio choice or an empty days box leaves the values the data object already
            ' holds. Non-numeric days text makes CInt throw.
            If Not rbl_tieneGarantia.SelectedValue = Nothing Then
                objFormulario.a_bol_tieneGarantia = CBool(rbl_tieneGarantia.SelectedValue)
            End If
            If Not txt_diasGarantia.Text = "" Then
                objFormulario.a_int_diasGarantia = CInt(txt_diasGarantia.Text)
            End If

            If a_int_idRegistroSeleccionado = 0 Then
                ' Inserts use the current license and company.
                str_resultado = objFormulario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                '20170208: duplicar en tablas intermedias: tablas con padre
                If str_resultado = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarRegistro Then
                    ' In duplicate state, after a successful insert, rows in intermediate tables
                    ' are copied from the record being duplicated to the new id.
                    samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_tipoServicio",
                                                                               a_int_idRegistroDuplicar,
                                                                               objFormulario.a_int_id,
                                                                               web.f_int_usuarioActual,
                                                                               web.f_str_empresaActual("gen_tipoServicio"),
                                                                               web.f_str_licencia(True))
                End If
            Else
                str_resultado = objFormulario.f_strActualizar(Nothing)
            End If
            ' A non-empty result is an error message. It is prefixed with the generic save-error
            ' text and thrown to the caller.
            If Not str_resultado = "" Then
                Throw New Exception(res_mensajes.errorGuardar & str_resultado)
            Else
                ' Only an insert changes the id (from 0 to the new one), so only then is the id
                ' stored and the controls restyled.
                If a_int_idRegistroSeleccionado <> objFormulario.a_int_id Then
                    a_int_idRegistroSeleccionado = objFormulario.a_int_id
                    s_cambiarEstadoControles()
                End If
            End If
        End Sub

        Public Overrides Function f_str_obtenerFiltro() As String
            ' Starting with "1=1" lets each criterion be appended as " and ...". With every input
            ' empty, the filter matches all rows.
            Dim resultado As String = "1=1"
            Dim lng_diasGarantia As Long

            If Not txt_tipoServicio.Text = "" Then
                ' Text criteria are substring matches with single quotes doubled, e.g. O'Neil
                ' gives [tipoServicio] like '%O''Neil%'.
                resultado = resultado & " and [tipoServicio] like '%" & txt_tipoServicio.Text.Replace("'", "''") & "%'"
            End If
            If Not txt_tipoServicio_codigo.Text = "" Then
                resultado = resultado & " and [tipoServicio_codigo] like '%" & txt_tipoServicio_codigo.Text.Replace("'", "''") & "%'"
            End If
            If Not rbl_tieneGarantia.SelectedValue = "" Then
                ' The selected radio value ("1" or "0") is appended as it stands.
                resultado = resultado & " and [tieneGarantia] = " & rbl_tieneGarantia.SelectedValue
            End If
            ' The main days box is the lower bound and the search box the upper. Each bound is
            ' added only when its text parses as Long, e.g. 30 and 90 give " and [diasGarantia] >=
            ' 30 and [diasGarantia] <= 90".
            If Long.TryParse(txt_diasGarantia.Text, lng_diasGarantia) Then
                resultado = resultado & " and [diasGarantia] >= " & lng_diasGarantia.ToString()
            End If
            If Long.TryParse(txt_diasGarantia_bus.Text, lng_diasGarantia) Then
                resultado = resultado & " and [diasGarantia] <= " & lng_diasGarantia.ToString()
            End If


            Return resultado
        End Function

        Private Sub establecerToolTipAyuda()
            ''Controles de texto
            txt_tipoServicio.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_tiposervicio & "')"
            txt_tipoServicio.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_tiposervicio & "')"
            ' Leaving the field or typing hides the bubble.
            txt_tipoServicio.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_tipoServicio.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_tipoServicio_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_tiposervicio_codigo & "')"
            txt_tipoServicio_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_tiposervicio_codigo & "')"
            txt_tipoServicio_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_tipoServicio_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            '' RadioButtonList
            rbl_tieneGarantia.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_tienegarantia & "')"
            rbl_tieneGarantia.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_tienegarantia & "')"
            ' While the pointer is over the radio list, the document's mousedown handler is
            ' cleared. Leaving the list restores it to ocultar_bocadillo.
            rbl_tieneGarantia.Attributes.Item("onmouseover") = "document.onmousedown = null;"
            rbl_tieneGarantia.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

            txt_diasGarantia.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_diasgarantia & "')"
            txt_diasGarantia.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_tiposervicio_diasgarantia & "')"
            txt_diasGarantia.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_diasGarantia.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        End Sub

        ''' <summary>
        ''' Only the showing handlers (onclick/onfocus) are cleared. The hiding handlers and the
        ''' radio list's mouse handlers stay attached.
        ''' </summary>
        Private Sub quitarToolTipAyuda()
            txt_tipoServicio.Attributes.Item("onclick") = ""
            txt_tipoServicio.Attributes.Item("onfocus") = ""
            txt_tipoServicio_codigo.Attributes.Item("onclick") = ""
            txt_tipoServicio_codigo.Attributes.Item("onfocus") = ""
            rbl_tieneGarantia.Attributes.Item("onclick") = ""
            rbl_tieneGarantia.Attributes.Item("onfocus") = ""
            txt_diasGarantia.Attributes.Item("onclick") = ""
            txt_diasGarantia.Attributes.Item("onfocus") = ""
        End Sub

        Private Sub s_mostrarControlesBusqueda()
            ' Range captions come from the shared control resources.
            lbl_diasGarantia_busDesde.Text = res_controles.desde
            lbl_diasGarantia_busA.Text = res_controles.a

            lbl_diasGarantia_busDesde.Visible = True
            lbl_diasGarantia_busA.Visible = True
            ' The upper-bound days box exists only for search; outside search its value is not
            ' reset.
            txt_diasGarantia_bus.Visible = True

        End Sub

        Private Sub s_ocultarControlesBusqueda()
            ' Hides the range captions and the upper-bound box in view and edit states.
            lbl_diasGarantia_busDesde.Visible = False
            lbl_diasGarantia_busA.Visible = False
            txt_diasGarantia_bus.Visible = False

        End Sub

    End Class

End Namespace
