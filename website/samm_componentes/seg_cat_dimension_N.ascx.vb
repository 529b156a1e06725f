' Code-behind for a user control that shows, edits, duplicates and searches one cat_dimension
' record, using two text fields and three yes/no radio lists. s_enlazar loads a record by id,
' fills the controls and sets a_enu_estadoFormulario. s_cambiarEstadoControles then restyles the
' controls to match that state. The save button either stores the record through
' s_guardarFormulario and raises OnActualizaGrilla with "guardarRegistro", or, in search mode,
' raises it with the WHERE text built by f_str_obtenerFiltro. A help checkbox adds or removes
' client-side tooltip handlers on the same controls.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports System.Data.Common
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_cat_dimension_N
    Inherits formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable. When False, the loaded record is
    ''' forced into soloLectura whatever the create or edit permissions are.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captions and the validation header are filled only on the first request and are not
        ' refilled on postbacks.
        If Not IsPostBack Then
            Call s_inicializarControles()
        End If
    End Sub


    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only Editando and Duplicando save. Buscando turns the button into a search trigger, and
        ' any other state, such as soloLectura, does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Editando _
            Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
            s_guardarFormulario()
            ' Raised only after the save returns, so if s_guardarFormulario throws, the grid is
            ' never told to refresh.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        Else
            If a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
                ' The command argument carries the WHERE clause text, so the grid filters by what
                ' the user typed into the same controls used for editing.
                Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Toggling the checkbox on a postback rewrites the client event attributes of every field.
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub
    Public Sub s_inicializarControles()
        ' Captions come from res_metadata under table_field keys, the same key names looked up in
        ' res_campoAyuda for help text.
        lbl_dimension.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_dimension")
        lbl_dimension_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_dimension_codigo")
        lbl_aplicaEnX.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_aplicaEnX")
        lbl_aplicaEnY.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_aplicaEnY")
        lbl_aplicaEnZ.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_aplicaEnZ")

        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' Base state handling runs first, then each If below overrides the CSS classes: _blo for
        ' read-only, _bus for search and the plain classes for editing. A state not matched here,
        ' such as Duplicando, keeps whatever classes the controls already had.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.soloLectura Then
            s_ocultarControlesBusqueda()
            txt_dimension.CssClass = "txt_formulario_blo"
            txt_dimension_codigo.CssClass = "txt_formulario_blo"
            rbl_aplicaEnX.CssClass = "rbl_blo"
            rbl_aplicaEnY.CssClass = "rbl_blo"
            rbl_aplicaEnZ.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            ' Entering search mode clears every field so the filter starts empty; a radio list
            ' with nothing selected adds no condition for its column.
            s_limpiarControles()

            s_mostrarControlesBusqueda()
            txt_dimension.CssClass = "txt_formulario_bus"
            txt_dimension_codigo.CssClass = "txt_formulario_bus"
            rbl_aplicaEnX.CssClass = "rbl_bus"
            rbl_aplicaEnY.CssClass = "rbl_bus"
            rbl_aplicaEnZ.CssClass = "rbl_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Editando Then
            s_ocultarControlesBusqueda()
            txt_dimension.CssClass = "txt_formulario"
            txt_dimension_codigo.CssClass = "txt_formulario"
            rbl_aplicaEnX.CssClass = "rbl"
            rbl_aplicaEnY.CssClass = "rbl"
            rbl_aplicaEnZ.CssClass = "rbl"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_dimension.Text = ""
        txt_dimension_codigo.Text = ""
        ' Setting SelectedValue to Nothing clears the selection, which both f_str_obtenerFiltro
        ' and s_guardarFormulario treat as no value.
        rbl_aplicaEnX.SelectedValue = Nothing
        rbl_aplicaEnY.SelectedValue = Nothing
        rbl_aplicaEnZ.SelectedValue = Nothing
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Moves client focus to the first text box after the base focus logic has run.
        Me.SetFocus(txt_dimension.ClientID)
    End Sub
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' An id of zero or less leaves the controls, the selected id and the form state untouched.
        If p_int_idRegistro > 0 Then
            Dim l_obj_seg_cat_dimension As cat_dimension
            l_obj_seg_cat_dimension = New cat_dimension(p_int_idRegistro, web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The editability check is keyed by the record's uid and table name, not by its
            ' numeric id.
            a_str_uid = l_obj_seg_cat_dimension.f_str_getUid
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_dimension")
            If Not m_bol_registroEditable Then
                ' Called only for records that will end up read-only.
                l_obj_seg_cat_dimension.f_str_enlazarAuxiliares()
            End If

            txt_dimension.Text = l_obj_seg_cat_dimension.a_str_dimension
            txt_dimension_codigo.Text = l_obj_seg_cat_dimension.a_str_dimension_codigo
            ' Each boolean is shown as radio value "1" or "0", the same values f_str_obtenerFiltro
            ' writes into SQL and s_guardarFormulario converts back.
            If l_obj_seg_cat_dimension.a_bol_aplicaEnX Then
                rbl_aplicaEnX.SelectedValue = "1"
            Else
                rbl_aplicaEnX.SelectedValue = "0"
            End If
            If l_obj_seg_cat_dimension.a_bol_aplicaEnY Then
                rbl_aplicaEnY.SelectedValue = "1"
            Else
                rbl_aplicaEnY.SelectedValue = "0"
            End If
            If l_obj_seg_cat_dimension.a_bol_aplicaEnZ Then
                rbl_aplicaEnZ.SelectedValue = "1"
            Else
                rbl_aplicaEnZ.SelectedValue = "0"
            End If


            ' A non-editable record always ends in soloLectura; otherwise a_bln_puedeCrear or
            ' a_bln_puedeEditar chooses between Editando and soloLectura. For example, an editable
            ' record with id 7 and a_bln_puedeEditar False ends in soloLectura.
            If Not m_bol_registroEditable Then
                a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
            Else
                If a_int_idRegistroSeleccionado = 0 Then
                    If a_bln_puedeCrear Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Editando
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
                    End If
                Else
                    If a_int_idRegistroSeleccionado > 0 Then
                        If a_bln_puedeEditar Then
                            a_enu_estadoFormulario = enu_estadoFormulario.Editando
                        Else
                            a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
                        End If
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
                    End If
                End If
            End If
        End If
    End Sub
    Public Sub s_guardarFormulario()
        ' An id of 0 leads to an insert below; any other id leads to an update of that record.
        Dim l_obj_seg_cat_dimension As New cat_dimension(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""
        l_obj_seg_cat_dimension.a_str_dimension = txt_dimension.Text
        l_obj_seg_cat_dimension.a_str_dimension_codigo = txt_dimension_codigo.Text
        ' Comparing with Nothing treats an empty selection as unset, so the property keeps the
        ' object's existing value. Otherwise VB converts "1" to True and "0" to False.
        If rbl_aplicaEnX.SelectedValue <> Nothing Then
            l_obj_seg_cat_dimension.a_bol_aplicaEnX = CType(rbl_aplicaEnX.SelectedValue, Boolean)
        End If
        If rbl_aplicaEnY.SelectedValue <> Nothing Then
            l_obj_seg_cat_dimension.a_bol_aplicaEnY = CType(rbl_aplicaEnY.SelectedValue, Boolean)
        End If
        If rbl_aplicaEnZ.SelectedValue <> Nothing Then
            l_obj_seg_cat_dimension.a_bol_aplicaEnZ = CType(rbl_aplicaEnZ.SelectedValue, Boolean)
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_obj_seg_cat_dimension.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            ' Only after a successful insert (empty result) in Duplicando state are the
            ' intermediate-table rows of a_int_idRegistroDuplicar copied to the new record's id.
            If l_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
                l_str_resultado = Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_dimension",
                                                               a_int_idRegistroDuplicar,
                                                               l_obj_seg_cat_dimension.a_int_id,
                                                               web.f_int_usuarioActual,
                                                               web.f_str_empresaActual("cat_dimension"),
                                                               web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_obj_seg_cat_dimension.f_strActualizar(Nothing)
        End If

        ' Any non-empty result is an error message. Throwing here skips the id update, the
        ' window-closing script and the grid refresh in imbGuardar_Click.
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + l_str_resultado)
        End If

        ' Takes the id the object holds after saving, so after an insert the control points at the
        ' new record.
        a_int_idRegistroSeleccionado = l_obj_seg_cat_dimension.a_int_id

        ' With an nx query value, the opener's capturarNuevoID receives the saved id and the name
        ' s_busquedaAvanzada_ followed by the encoded nx, and then the popup closes. Without nx,
        ' the window just closes.
        If Request.QueryString("nx") <> "" Then
            CType(Me.Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(a_int_idRegistroSeleccionado) &
                            "','" & "s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Me.Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' Restyles the controls for the state in effect after the save.
        Call s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starts from 1=1 so every condition can be appended with " and ". Example: dimension text
        ' ab'c and X set to 1 give 1=1 and [dimension] like '%ab''c%' and [aplicaEnX] = 1, with
        ' single quotes doubled for the SQL literal.
        Dim l_str_where As String = "1=1"

        If txt_dimension.Text <> "" Then
            l_str_where = l_str_where & " and [dimension] like '%" & txt_dimension.Text.Replace("'", "''") & "%'"
        End If
        If txt_dimension_codigo.Text <> "" Then
            l_str_where = l_str_where & " and [dimension_codigo] like '%" & txt_dimension_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' The radio value is appended unquoted as 1 or 0, and an empty selection skips the column.
        If rbl_aplicaEnX.SelectedValue <> "" Then
            l_str_where = l_str_where & " and [aplicaEnX] = " & rbl_aplicaEnX.SelectedValue
        End If
        If rbl_aplicaEnY.SelectedValue <> "" Then
            l_str_where = l_str_where & " and [aplicaEnY] = " & rbl_aplicaEnY.SelectedValue
        End If
        If rbl_aplicaEnZ.SelectedValue <> "" Then
            l_str_where = l_str_where & " and [aplicaEnZ] = " & rbl_aplicaEnZ.SelectedValue
        End If

        Return l_str_where

    End Function


    Private Sub establecerToolTipAyuda()
        ' The help text goes inside a single-quoted JavaScript argument. onclick and onfocus show
        ' the bubble, while onblur and onkeypress hide tbl_bocadillo.
        txt_dimension.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension") & "')"
        txt_dimension.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension") & "')"
        txt_dimension.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_dimension.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_dimension_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension_codigo") & "')"
        txt_dimension_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension_codigo") & "')"
        txt_dimension_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_dimension_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_aplicaEnX.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnX") & "')"
        rbl_aplicaEnX.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnX") & "')"
        ' On radio lists, hovering detaches the document mousedown handler so a click on an item
        ' does not hide the bubble at once; leaving restores ocultar_bocadillo.
        rbl_aplicaEnX.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaEnX.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_aplicaEnY.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnY") & "')"
        rbl_aplicaEnY.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnY") & "')"
        rbl_aplicaEnY.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaEnY.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_aplicaEnZ.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnZ") & "')"
        rbl_aplicaEnZ.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnZ") & "')"
        rbl_aplicaEnZ.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaEnZ.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the show handlers (onclick, onfocus) are cleared; the hide and mouse handlers set
        ' by establecerToolTipAyuda stay in place.
        txt_dimension.Attributes("onclick") = ""
        txt_dimension.Attributes("onfocus") = ""

        txt_dimension_codigo.Attributes("onclick") = ""
        txt_dimension_codigo.Attributes("onfocus") = ""

        rbl_aplicaEnX.Attributes("onclick") = ""
        rbl_aplicaEnX.Attributes("onfocus") = ""

        rbl_aplicaEnY.Attributes("onclick") = ""
        rbl_aplicaEnY.Attributes("onfocus") = ""

        rbl_aplicaEnZ.Attributes("onclick") = ""
        rbl_aplicaEnZ.Attributes("onfocus") = ""
    End Sub
    ''' <summary>
    ''' Called when the form enters Buscando and, like s_ocultarControlesBusqueda, has an empty
    ''' body, so it changes nothing.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
