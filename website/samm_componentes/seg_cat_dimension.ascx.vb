' Code-behind for a user control that edits, views and searches records of a dimension catalogue
' with a name, a code and three yes/no flags for X, Y and Z. s_enlazar loads a record by id and
' sets the form state from edit rights. s_cambiarEstadoControles restyles the fields for that
' state. The save button branches on the same state: it either stores the record through
' s_guardarFormulario or builds a WHERE-style filter with f_str_obtenerFiltro. In both cases it
' raises OnActualizaGrilla so the host page can refresh its grid.
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_cat_dimension
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Only s_enlazar writes and reads this field, from the uid check against the "cat_dimension"
    ''' table.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean 'Indica si el usuario actual puede editar el registro cargado

#Region "Eventos"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and the validation summary header are filled only on the first request; postbacks
        ' keep the text already set.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In nuevo and duplicarNuevo states the record is saved and the grid is told
        ' "guardarRegistro". In busqueda state the current filter is sent instead. In any other
        ' state, such as consulta, the click does nothing. If saving throws, the grid event is not
        ' raised.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarNuevo Then
            s_guardarFormulario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Turning the checkbox on attaches the help bubbles to every field; turning it off removes
        ' the click and focus triggers again.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Metodos"

    'Inicializa los controles de la clase. Textos, listas, configuraciones, etc
    Public Sub s_inicializarControles()
        ' Label texts come from the "res_metadata" resource and the summary header from
        ' "res_mensajes", keyed by table and field name.
        lbl_dimension.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_dimension")
        lbl_dimension_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_dimension_codigo")
        lbl_aplicaEnX.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_aplicaEnX")
        lbl_aplicaEnY.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_aplicaEnY")
        lbl_aplicaEnZ.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_aplicaEnZ")
        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
    End Sub

    'Cambia la apariencia de los controles para cada modo
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base call runs first, then one of three CSS suffix sets is applied: "_blo" for
        ' consulta, "_bus" for busqueda, and none for nuevo. Any other state keeps whatever
        ' classes the controls already had.
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            txt_dimension.CssClass = "txt_formulario_blo"
            txt_dimension_codigo.CssClass = "txt_formulario_blo"
            rbl_aplicaEnX.CssClass = "rbl_blo"
            rbl_aplicaEnY.CssClass = "rbl_blo"
            rbl_aplicaEnZ.CssClass = "rbl_blo"
        End If
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
            ' Clearing before search mode means the filter starts from empty fields rather than
            ' the last loaded record.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_dimension.CssClass = "txt_formulario_bus"
            txt_dimension_codigo.CssClass = "txt_formulario_bus"
            rbl_aplicaEnX.CssClass = "rbl_bus"
            rbl_aplicaEnY.CssClass = "rbl_bus"
            rbl_aplicaEnZ.CssClass = "rbl_bus"
        End If
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Then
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
        ' Setting a null SelectedValue clears the radio list selection, so f_str_obtenerFiltro
        ' later skips that flag.
        rbl_aplicaEnX.SelectedValue = Nothing
        rbl_aplicaEnY.SelectedValue = Nothing
        rbl_aplicaEnZ.SelectedValue = Nothing
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' The first text field gets focus after the base focus logic has run.
        SetFocus(txt_dimension.ClientID)
    End Sub

    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' Ids of zero or below leave the form and its state untouched.
        If p_int_idRegistro > 0 Then
            Dim objCat_dimension As New capadatos.samm_datos.cat_dimension(p_int_idRegistro, f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objCat_dimension.f_str_getUid()
            ' Edit rights are checked by the record's uid rather than its numeric id. For a record
            ' that cannot be edited, f_str_enlazarAuxiliares is also called before the fields are
            ' filled.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_dimension")
            If Not m_bol_registroEditable Then
                objCat_dimension.f_str_enlazarAuxiliares()
            End If
            txt_dimension.Text = objCat_dimension.a_str_dimension
            txt_dimension_codigo.Text = objCat_dimension.a_str_dimension_codigo
            ' Booleans map to the radio values "1" and "0", the same strings that
            ' s_guardarFormulario converts back and the filter compares with.
            If objCat_dimension.a_bol_aplicaEnX Then
                rbl_aplicaEnX.SelectedValue = "1"
            Else
                rbl_aplicaEnX.SelectedValue = "0"
            End If
            If objCat_dimension.a_bol_aplicaEnY Then
                rbl_aplicaEnY.SelectedValue = "1"
            Else
                rbl_aplicaEnY.SelectedValue = "0"
            End If
            If objCat_dimension.a_bol_aplicaEnZ Then
                rbl_aplicaEnZ.SelectedValue = "1"
            Else
                rbl_aplicaEnZ.SelectedValue = "0"
            End If

            ' An editable record opens in nuevo state when the user has the matching create or
            ' edit right; in every other case it opens read-only in consulta state.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 builds an empty object for insertion; any other id loads the stored record so
        ' the update keeps its other values.
        Dim objCat_dimension As New capadatos.samm_datos.cat_dimension(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim vl_strMsgError As String = ""
        objCat_dimension.a_str_dimension = txt_dimension.Text

        objCat_dimension.a_str_dimension_codigo = txt_dimension_codigo.Text

        ' In VB a string compared to Nothing is compared to "", so an unselected flag keeps the
        ' object's current value. Otherwise CType turns "1" into True and "0" into False.
        If rbl_aplicaEnX.SelectedValue <> Nothing Then
            objCat_dimension.a_bol_aplicaEnX = CType(rbl_aplicaEnX.SelectedValue, Boolean)
        End If

        If rbl_aplicaEnY.SelectedValue <> Nothing Then
            objCat_dimension.a_bol_aplicaEnY = CType(rbl_aplicaEnY.SelectedValue, Boolean)
        End If

        If rbl_aplicaEnZ.SelectedValue <> Nothing Then
            objCat_dimension.a_bol_aplicaEnZ = CType(rbl_aplicaEnZ.SelectedValue, Boolean)
        End If


        If a_int_idRegistroSeleccionado = 0 Then
            ' On insert in duplicarNuevo state, rows in the related tables are also copied from
            ' a_int_idRegistroDuplicar to the new id. That copy only happens if the insert
            ' returned no error.
            vl_strMsgError = objCat_dimension.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            If vl_strMsgError = "" AndAlso (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarNuevo) Then
                vl_strMsgError = samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_dimension", a_int_idRegistroDuplicar, objCat_dimension.a_int_id, f_int_usuarioActual, f_str_empresaActual("cat_dimension"), f_str_licencia(True))
            End If
        Else
            vl_strMsgError = objCat_dimension.f_strActualizar(Nothing)
        End If
        ' Any non-empty message from insert, duplicate or update aborts with an exception that
        ' prefixes the errorGuardar resource text.
        If vl_strMsgError <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + vl_strMsgError)
        End If
        ' After an insert the id changes from 0 to the new key. The form stores that id and
        ' restyles its controls so the next save becomes an update.
        If a_int_idRegistroSeleccionado <> objCat_dimension.a_int_id Then
            a_int_idRegistroSeleccionado = objCat_dimension.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition be appended with " and " whether or not an earlier one
        ' exists. For example, a name ab'c with X set to yes yields: 1=1 and [dimension] like
        ' '%ab''c%' and [aplicaEnX] = 1.
        Dim vl_str_SQL As String = "1=1"
        If txt_dimension.Text <> "" Then vl_str_SQL = vl_str_SQL + " and [dimension] like '%" + txt_dimension.Text.Replace("'", "''") + "%'"
        If txt_dimension_codigo.Text <> "" Then vl_str_SQL = vl_str_SQL + " and [dimension_codigo] like '%" + txt_dimension_codigo.Text.Replace("'", "''") + "%'"
        ' The flags are appended without quotes because their values are the numeric strings "1"
        ' or "0".
        If rbl_aplicaEnX.SelectedValue <> "" Then vl_str_SQL = vl_str_SQL + " and [aplicaEnX] = " + rbl_aplicaEnX.SelectedValue
        If rbl_aplicaEnY.SelectedValue <> "" Then vl_str_SQL = vl_str_SQL + " and [aplicaEnY] = " + rbl_aplicaEnY.SelectedValue
        If rbl_aplicaEnZ.SelectedValue <> "" Then vl_str_SQL = vl_str_SQL + " and [aplicaEnZ] = " + rbl_aplicaEnZ.SelectedValue
        Return vl_str_SQL
    End Function

    Private Sub establecerToolTipAyuda()
        ' Each field shows its own "res_campoAyuda" text in the bubble on click or focus. Text
        ' fields hide the bubble again on blur or keypress. The help text is placed inside a
        ' single-quoted JavaScript string.
        txt_dimension.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension") & "')"
        txt_dimension.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension") & "')"
        txt_dimension.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_dimension.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_dimension_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension_codigo") & "')"
        txt_dimension_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_dimension_codigo") & "')"
        txt_dimension_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_dimension_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_aplicaEnX.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnX") & "')"
        rbl_aplicaEnX.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnX") & "')"
        ' While the pointer is over a radio list the document mousedown handler is removed, so
        ' clicking an option does not close the bubble. Leaving the list restores
        ' ocultar_bocadillo.
        rbl_aplicaEnX.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaEnX.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_aplicaEnY.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnY") & "')"
        rbl_aplicaEnY.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnY") & "')"
        rbl_aplicaEnY.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaEnY.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_aplicaEnZ.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnZ") & "')"
        rbl_aplicaEnZ.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_dimension_aplicaEnZ") & "')"
        rbl_aplicaEnZ.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaEnZ.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are cleared. The blur, keypress and mouse handlers
        ' stay, so the fields can still hide a bubble but can no longer open one.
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

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub
#End Region

End Class
End Namespace
