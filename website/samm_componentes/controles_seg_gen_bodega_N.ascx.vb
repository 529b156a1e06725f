' Supports viewing, creating, editing and searching gen_bodega records in a user control that
' switches between Insert, Update, Detail and Find states. On the first request it sets the
' labels, then loads the record named by the "id" query value, which also chooses the state. The
' save button either writes the record and closes the window, or builds a filter from the fields
' for the grid. The state in a_enu_estadoFormulario drives both the save button's behaviour and
' the CSS classes set in s_cambiarEstadoControles.
Imports capadatos
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_gen_bodega_N
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar and read only there, so it holds a value only during the request that
    ''' loaded the record.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' Runs setup only on the first request, because postbacks keep the control values. An "id"
    ''' query value must convert with CInt, for example "15" loads record 15.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not (IsPostBack) Then
            Call Me.s_inicializarControles()
            If (Request.QueryString("id") <> "") Then
                Call s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Only Insert and Find states act here. Insert saves and then raises "guardarRegistro", while
    ''' Find sends the filter string to the grid as the command argument. Detail and Update do
    ''' nothing on this click.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Insert Then

            Call s_guardarFormulario()
            Call OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Find Then

            Call OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))

        End If

    End Sub
    ''' <summary>
    ''' Turns the field help bubbles on or off each time the checkbox changes.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Call Me.establecerToolTipAyuda()
        Else
            Call Me.quitarToolTipAyuda()
        End If
    End Sub
#Region "procedimientos y funciones"


    ''' <summary>
    ''' Takes label texts and the validation summary header from resource files; it is called only
    ''' on the first load.
    ''' </summary>
    Public Sub s_inicializarControles()

        lbl_bodega.Text = Resources.res_metadata.gen_bodega_bodega
        lbl_bodega_codigo.Text = Resources.res_metadata.gen_bodega_bodega_codigo

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        lbl_salidaEnRojo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_salidas_en_rojo")


    End Sub
    ''' <summary>
    ''' Calls the base first, then sets the fields' CSS classes for the current state. Find also
    ''' clears every field, so a search starts with an empty filter.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()


        MyBase.s_cambiarEstadoControles()
        'mostrar los controles del formulario

        If a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Detail Then

            Call s_ocultarControlesBusqueda()
            txt_bodega.CssClass = "txt_formulario_blo"
            txt_bodega_codigo.CssClass = "txt_formulario_blo"
            rbl_salidaEnRojo.CssClass = "rbl_blo"
            rbl_localizacion.CssClass = "rbl_blo"
            bus_sucursal.CssClass = "_blo"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Find Then

            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            txt_bodega.CssClass = "txt_formulario_bus"
            txt_bodega_codigo.CssClass = "txt_formulario_bus"
            rbl_salidaEnRojo.CssClass = "rbl_bus"
            rbl_localizacion.CssClass = "rbl_bus"
            bus_sucursal.CssClass = "_bus"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Insert Or a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Update Then

            Call s_ocultarControlesBusqueda()
            txt_bodega.CssClass = "txt_formulario"
            txt_bodega_codigo.CssClass = "txt_formulario"
            rbl_salidaEnRojo.CssClass = "rbl"
            rbl_localizacion.CssClass = "rbl"
            bus_sucursal.CssClass = ""

        End If

    End Sub
    ''' <summary>
    ''' An empty radio selection and a sucursal value of 0 are the values that f_str_obtenerFiltro
    ''' treats as no condition.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()


        txt_bodega.Text = ""
        txt_bodega_codigo.Text = ""
        rbl_salidaEnRojo.SelectedValue = Nothing
        rbl_localizacion.SelectedValue = Nothing
        bus_sucursal.ValorSeleccionado = 0

    End Sub
    ''' <summary>
    ''' Puts focus on the bodega text box through its client ID, after the base focus logic.
    ''' </summary>
    Public Overrides Sub Focus()

        MyBase.Focus()
        SetFocus(txt_bodega.ClientID)

    End Sub
    ''' <summary>
    ''' Ids of zero or less are ignored and change nothing.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then

            ' Loads the stored record for the current user, then keeps its id and uid on the
            ' control so the save step updates this same record.
            Dim t_gen_bodega As gen_bodega = New gen_bodega(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro

            Me.a_str_uid = t_gen_bodega.f_str_getUid

            ' Editability is checked by uid against the "gen_bodega" table. Read-only records also
            ' get their auxiliary data loaded before the fields are filled.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_bodega")

            If Not m_bol_registroEditable Then
                Call t_gen_bodega.f_str_enlazarAuxiliares()
            End If

            txt_bodega.Text = t_gen_bodega.a_str_bodega
            txt_bodega_codigo.Text = t_gen_bodega.a_str_bodega_codigo
            ' Booleans are shown as "1" or "0", the same values that the save step and the filter
            ' read back.
            If t_gen_bodega.a_bol_salidasEnRojo Then
                rbl_salidaEnRojo.SelectedValue = "1"
            Else
                rbl_salidaEnRojo.SelectedValue = "0"
            End If

            If t_gen_bodega.a_bol_usaLocalizacion Then
                rbl_localizacion.SelectedValue = "1"
            Else
                rbl_localizacion.SelectedValue = "0"
            End If

            Me.bus_sucursal.ValorSeleccionado = t_gen_bodega.a_int_id_sucursal

            ' An editable record that the user may change is put in Insert state, which lets the
            ' save button write it. Any other case shows it read-only in Detail state.
            If m_bol_registroEditable Then

                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Insert
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Insert
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Detail
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.enu_estadoFormulario_Detail
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the fields into a gen_bodega object. Id 0 inserts with the licence and the current
    ''' company, and any other id updates the record. Both radio lists need a selection, because
    ''' CBool turns "1" into True and "0" into False.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim t_gen_bodega As New gen_bodega(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim t_int_retorno As String = ""
        t_gen_bodega.a_str_bodega = txt_bodega.Text
        t_gen_bodega.a_str_bodega_codigo = txt_bodega_codigo.Text
        t_gen_bodega.a_bol_usaLocalizacion = CBool(rbl_localizacion.SelectedValue)
        t_gen_bodega.a_bol_salidasEnRojo = CBool(rbl_salidaEnRojo.SelectedValue)
        t_gen_bodega.a_int_id_sucursal = bus_sucursal.ValorSeleccionado

        If Me.a_int_idRegistroSeleccionado = 0 Then
            t_int_retorno = t_gen_bodega.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
        Else
            t_int_retorno = t_gen_bodega.f_strActualizar(Nothing)
        End If

        ' A non-empty return string is the error text and is thrown after the standard save
        ' message.
        If Not (t_int_retorno = "") Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & t_int_retorno)
        Else
            ' On success the new id is kept. If an "nx" value exists, the opener window gets the
            ' id and a callback name. For example, id 42 and nx "cliente" send
            ' capturarNuevoID('42','s_busquedaAvanzada_cliente()') before the window closes.
            a_int_idRegistroSeleccionado = t_gen_bodega.a_int_id
            If Request.QueryString("nx") <> "" Then
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            Call Me.s_cambiarEstadoControles()
        End If

    End Sub
    ''' <summary>
    ''' Starts from "1=1" so that each filled field can add a clause beginning with " and ". Text
    ''' fields match by substring, with single quotes doubled. For example, bodega "Norte" and
    ''' salidas "1" give "1=1 and [bodega] like '%Norte%' and [salidasEnRojo] = 1".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim t_str_filtro As String = "1=1"

        If txt_bodega.Text <> "" Then
            t_str_filtro += " and [bodega] like '%" & Replace(txt_bodega.Text, "'", "''") & "%'"
        End If

        If txt_bodega_codigo.Text <> "" Then
            t_str_filtro += " and [bodega_codigo] like '%" & Replace(txt_bodega_codigo.Text, "'", "''") & "%'"
        End If

        If rbl_salidaEnRojo.SelectedValue <> "" Then
            t_str_filtro += " and [salidasEnRojo] = " & rbl_salidaEnRojo.SelectedValue
        End If

        If rbl_localizacion.SelectedValue <> "" Then
            t_str_filtro += " and [usaLocalizacion] = " & rbl_localizacion.SelectedValue
        End If

        If bus_sucursal.ValorSeleccionado > 0 Then
            t_str_filtro += " and [id_sucursal] = " & bus_sucursal.ValorSeleccionado
        End If

        Return t_str_filtro

    End Function
    ''' <summary>
    ''' Each field shows its help text from res_campoAyuda on click or focus and hides it on blur or
    ''' a key press. On the radio lists, mouseover clears document.onmousedown so a click inside
    ''' does not hide the bubble, and mouseout restores ocultar_bocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_bodega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega") & "')"
        txt_bodega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega") & "')"
        txt_bodega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_bodega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_bodega_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega_codigo") & "')"
        txt_bodega_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega_codigo") & "')"
        txt_bodega_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_bodega_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_salidaEnRojo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_salidasEnRojo") & "')"
        rbl_salidaEnRojo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_salidasEnRojo") & "')"
        rbl_salidaEnRojo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_salidaEnRojo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_localizacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_usalocalizacion") & "')"
        rbl_localizacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_usalocalizacion") & "')"
        rbl_localizacion.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_localizacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        Me.bus_sucursal.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoayuda", "gen_bodega_id_sucursal")
    End Sub
    ''' <summary>
    ''' Clears only the onclick and onfocus handlers and the sucursal bubble text. The hide handlers
    ''' and the radio-list mouse handlers stay in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_bodega.Attributes("onclick") = ""
        txt_bodega.Attributes("onfocus") = ""
        txt_bodega_codigo.Attributes("onclick") = ""
        txt_bodega_codigo.Attributes("onfocus") = ""
        rbl_salidaEnRojo.Attributes("onclick") = ""
        rbl_salidaEnRojo.Attributes("onfocus") = ""
        rbl_localizacion.Attributes("onclick") = ""
        rbl_localizacion.Attributes("onfocus") = ""
        Me.bus_sucursal.textoBocadillo = ""
    End Sub
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region
End Class
End Namespace
