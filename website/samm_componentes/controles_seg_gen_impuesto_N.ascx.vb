' Drives a form for one tax record with a name, a code and a numeric value, used for viewing,
' editing, creating and searching. On the first request Page_Load sets the labels and the
' validators, then s_enlazar loads the record named by the "id" query string and chooses the
' Editar or Ver state. The save button does one of two things by state: in Editar,
' s_guardarFormulario stores the record and closes the window; in Buscar, f_str_obtenerFiltro
' builds a filter that is sent to the grid through OnActualizaGrilla. s_cambiarEstadoControles
' restyles the text boxes and shows or hides the upper-bound search field for each state. The help
' checkbox adds or removes the client-side tooltip handlers.
Imports samm_logica
Imports website.samm_web
Imports website.samm_web.web
Imports capadatos.samm_datos
Namespace samm_componentes
Partial Class controles_seg_gen_impuesto_N
    Inherits website.samm_web.formularioASCX
    ''' <summary>
    ''' Set only by s_enlazar, and it decides whether the loaded record may reach the Editar state.
    ''' As a plain field it is not kept across postbacks.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Page_Load"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                ' CInt throws on a non-numeric id, and an id of zero or below loads nothing.
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub
#End Region
#Region "eventos control"
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' In Editar, s_guardarFormulario throws on a failed save, so the grid is told only after a
        ' successful save. In Ver, the click does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            s_guardarFormulario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub


#End Region
#Region "formulario"
    Public Sub s_inicializarControles()
        lbl_impuesto.Text = Resources.res_metadata.gen_impuesto_impuesto
        lbl_impuesto_codigo.Text = Resources.res_metadata.gen_impuesto_impuesto_codigo
        lbl_valor.Text = Resources.res_metadata.gen_impuesto_valor
        ' The decimal separator of the current culture is the only extra character allowed. When
        ' it is ",", the pulsaNumero keypress handler is also attached to the value box.
        ftb_valor.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_valor.ValidChars = "," Then
            txt_valor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        ' Text for the range validator comes from the res_mensajes resource file, key
        ' "rangoInvalido".
        rgvImpuesto.ErrorMessage = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "rangoInvalido")
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub
    ''' <summary>
    ''' Runs the base state change first, then restyles: "_blo" classes for Ver, "_bus" for Buscar
    ''' and plain classes for Editar. Entering Buscar clears the boxes so the search starts with no
    ''' conditions.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.Ver Then
            Me.s_ocultarControlesBusqueda()
            txt_impuesto.CssClass = "txt_formulario_blo"
            txt_impuesto_codigo.CssClass = "txt_formulario_blo"
            txt_valor.CssClass = "txt_numero_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            txt_impuesto.CssClass = "txt_formulario_bus"
            txt_impuesto_codigo.CssClass = "txt_formulario_bus"
            txt_valor.CssClass = "txt_numero_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            Me.s_ocultarControlesBusqueda()
            txt_impuesto.CssClass = "txt_formulario"
            txt_impuesto_codigo.CssClass = "txt_formulario"
            txt_valor.CssClass = "txt_numero"
        End If
    End Sub
    Public Overrides Sub s_limpiarControles()
        txt_impuesto.Text = ""
        txt_impuesto_codigo.Text = ""
        txt_valor.Text = ""
    End Sub
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_impuesto.ClientID)
    End Sub
    ''' <summary>
    ''' Does nothing for ids of zero or below. It reads the record, stores its id and uid, then asks
    ''' Aplicacion whether that uid is editable in "gen_impuesto".
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim l_gen_impuesto As New gen_impuesto(p_int_idRegistro, f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_gen_impuesto.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_impuesto")
            If Not m_bol_registroEditable Then
                ' Auxiliary data is loaded only for the read-only case.
                l_gen_impuesto.f_str_enlazarAuxiliares()
            End If
            txt_impuesto.Text = l_gen_impuesto.a_str_impuesto
            txt_impuesto_codigo.Text = l_gen_impuesto.a_str_impuesto_codigo
            ' "{0:F}" gives two decimals in the current culture, so 16.5 shows as "16.50", or as
            ' "16,50" in a comma culture.
            txt_valor.Text = String.Format("{0:F}", l_gen_impuesto.a_dbl_valor)
            ' Editar needs both an editable record and the matching create or edit permission.
            ' Every other case ends in Ver.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Ver
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Ver
            End If
        End If
    End Sub
    ''' <summary>
    ''' A selected id of 0 builds a new object that is inserted. Any other id loads that record, and
    ''' the record is updated.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim l_gen_impuesto As New gen_impuesto(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim l_str_mensajeError As String = ""
        

        l_gen_impuesto.a_str_impuesto = txt_impuesto.Text
        l_gen_impuesto.a_str_impuesto_codigo = txt_impuesto_codigo.Text
        ' An empty value box leaves the object's value as loaded. CDbl parses with the current
        ' culture, so "16,5" is read as 16.5 where "," is the separator.
        If txt_valor.Text <> "" Then
            l_gen_impuesto.a_dbl_valor = CDbl(txt_valor.Text)
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            l_str_mensajeError = l_gen_impuesto.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
        Else
            l_str_mensajeError = l_gen_impuesto.f_strActualizar(Nothing)
        End If

        ' A non-empty message from insert or update aborts here, so the id, the script and the
        ' restyle below are skipped.
        If l_str_mensajeError <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + l_str_mensajeError)
        End If

        ' After an insert this picks up the new id for the script below.
        a_int_idRegistroSeleccionado = l_gen_impuesto.a_int_id
        If Request.QueryString("nx") <> "" Then
            ' With nx="cliente" the opener gets
            ' capturarNuevoID('<id>','s_busquedaAvanzada_cliente()'), and then the window closes.
            ' nx is JavaScript-encoded before it goes into the script.
            DirectCast(Me.Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            DirectCast(Me.Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so each condition can be appended with " and". For example, the name "IVA"
    ''' with a value range of 10 to 20 gives "1=1 and [impuesto] like '%IVA%' and [valor] &gt;= 10
    ''' and [valor] &lt;= 20".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String = "1=1"

        If txt_impuesto.Text <> "" Then
            ' Single quotes are doubled so the text stays inside the SQL string literal.
            l_str_filtro = l_str_filtro + " and [impuesto] like '%" & txt_impuesto.Text.Replace("'", "''") & "%'"
        End If

        If txt_impuesto_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro + " and [impuesto_codigo] like '%" & txt_impuesto_codigo.Text.Replace("'", "''") & "%'"
        End If

        If txt_valor.Text <> "" And IsNumeric(txt_valor.Text) Then
            ' txt_valor is the lower bound. It is parsed in the current culture and written with
            ' the invariant culture, so "10,5" becomes "10.5".
            l_str_filtro = l_str_filtro + " and [valor] >= " & CDbl(txt_valor.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_valor_bus.Text <> "" And IsNumeric(txt_valor_bus.Text) Then
            ' txt_valor_bus, visible only in Buscar, is the upper bound.
            l_str_filtro = l_str_filtro + " and [valor] <= " & CDbl(txt_valor_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If


        Return l_str_filtro
    End Function
    Private Sub establecerToolTipAyuda()
        ' Click and focus show the help bubble with the field's resource text, and blur or a
        ' keypress hides it.
        txt_impuesto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto & "')"
        txt_impuesto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto & "')"
        txt_impuesto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_impuesto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        txt_impuesto_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto_codigo & "')"
        txt_impuesto_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto_codigo & "')"
        txt_impuesto_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_impuesto_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        txt_valor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_valor & "')"
        txt_valor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_valor & "')"
        txt_valor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This replaces the pulsaNumero keypress handler that s_inicializarControles put on the
        ' value box.
        txt_valor.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub
    ''' <summary>
    ''' Clears only the click and focus handlers, so the hiding handlers on blur and keypress stay.
    ''' It puts back pulsaNumero for comma cultures, which establecerToolTipAyuda overwrote.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_impuesto.Attributes("onclick") = ""
        txt_impuesto.Attributes("onfocus") = ""
        txt_impuesto_codigo.Attributes("onclick") = ""
        txt_impuesto_codigo.Attributes("onfocus") = ""
        txt_valor.Attributes("onclick") = ""
        txt_valor.Attributes("onfocus") = ""
        If ftb_valor.ValidChars = "," Then
            txt_valor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
    End Sub


    ''' <summary>
    ''' Shows the "desde" and "a" labels and the upper-bound box used by f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_valor_busDesde.Text = Resources.res_controles.desde
        lbl_valor_busA.Text = Resources.res_controles.a
        lbl_valor_busDesde.Visible = True
        lbl_valor_busA.Visible = True
        txt_valor_bus.Visible = True
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        lbl_valor_busDesde.Visible = False
        lbl_valor_busA.Visible = False
        txt_valor_bus.Visible = False
    End Sub

#End Region

End Class
End Namespace
