' A web form control edits and searches event-state records that have two text fields, a name and
' a code. On first load it fills labels from resources. s_enlazar loads a record by id and sets
' the form state. The save button acts on that state. When editing or duplicating,
' s_guardarFormulario saves the record and the grid is told "guardarRegistro". When searching, the
' grid receives a filter built by f_str_obtenerFiltro. s_cambiarEstadoControles reads the same
' state to restyle the boxes.
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_dis_estadoEvento_N
    Inherits website.samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar. When False, auxiliary data is bound and the form is forced to noEditable.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos Pagina"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and the validation header are set only on the first request; postbacks keep them
        ' through the controls' state.
        If Not Page.IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' If s_guardarFormulario throws, the grid is not notified, because the exception leaves
        ' before OnActualizaGrilla.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando Then
            Me.s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        Else
            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
                ' The search filter is passed as the command argument so the grid can apply it.
                Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            ' Checking the box attaches the help bubbles to both text boxes, and unchecking
            ' removes them.
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Control Formulario"

    Public Sub s_inicializarControles()

        lbl_estadoEvento.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "dis_estadoEvento_estadoEvento")
        lbl_estadoEvento_codigo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "dis_estadoEvento_estadoEvento_codigo")

        vlsFormulario.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base state handling runs first, then each state picks a CSS class for the two boxes.
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.noEditable Then
            s_ocultarControlesBusqueda()
            txt_estadoEvento.CssClass = "txt_formulario_blo"
            txt_estadoEvento_codigo.CssClass = "txt_formulario_blo"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            ' Entering search mode clears the boxes, so a search starts with no leftover record
            ' values.
            s_limpiarControles()

            s_mostrarControlesBusqueda()

            txt_estadoEvento.CssClass = "txt_formulario_bus"
            txt_estadoEvento_codigo.CssClass = "txt_formulario_bus"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando Then
            s_ocultarControlesBusqueda()

            txt_estadoEvento.CssClass = "txt_formulario"
            txt_estadoEvento_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_estadoEvento.Text = ""
        txt_estadoEvento_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus moves to the first text box through its client id.
        Me.SetFocus(txt_estadoEvento.ClientID)
    End Sub

#End Region

#Region "Manejo Registro"

    ''' <summary>
    ''' Ids of zero or below do nothing. The previous selection, fields and state stay as they were.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        'Si hay un registro seleccionado se obtiene sus valores
        If p_int_idRegistro > 0 Then

            Dim ins_dis_estadoEvento As New capadatos.samm_datos.dis_estadoEvento(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = ins_dis_estadoEvento.f_str_getUid()

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "dis_estadoEvento")
            ' Auxiliary data is bound only when the record is not editable.
            If Not m_bol_registroEditable Then
                ins_dis_estadoEvento.f_str_enlazarAuxiliares()
            End If

            txt_estadoEvento.Text = ins_dis_estadoEvento.a_str_estadoEvento
            txt_estadoEvento_codigo.Text = ins_dis_estadoEvento.a_str_estadoEvento_codigo

            ' For example, id 5 with an editable uid but a_bln_puedeEditar False gives noEditable,
            ' and a non-editable uid gives noEditable whatever the permissions.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.noEditable
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.noEditable
            End If
        End If
    End Sub

#End Region

#Region "Guardar"

    'Guarda la informacion actual
    Public Sub s_guardarFormulario()
        ' A selected id of 0 means a new record, and the data object is built with that id.
        Dim ins_dis_estadoEvento As New capadatos.samm_datos.dis_estadoEvento(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim str_resultadoOperacion As String = ""

        'Campos
        ins_dis_estadoEvento.a_str_estadoEvento = txt_estadoEvento.Text
        ins_dis_estadoEvento.a_str_estadoEvento_codigo = txt_estadoEvento_codigo.Text

        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' An empty result string means the operation succeeded. Any other text is the error.
            str_resultadoOperacion = ins_dis_estadoEvento.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            If str_resultadoOperacion = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando Then
                ' When duplicating, rows in intermediate tables are copied from
                ' a_int_idRegistroDuplicar to the newly inserted id.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("dis_estadoEvento", Me.a_int_idRegistroDuplicar, ins_dis_estadoEvento.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("dis_estadoEvento"), samm_web.web.f_str_licencia(True))
            End If
        Else
            str_resultadoOperacion = ins_dis_estadoEvento.f_strActualizar(Nothing)
        End If

        If str_resultadoOperacion <> "" Then
            ' The error text is appended to the resource prefix and thrown, which stops the method
            ' before the id and window handling.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultadoOperacion)
        End If

        ' The id changes only after a successful insert, so updates skip the script and the state
        ' refresh.
        If Me.a_int_idRegistroSeleccionado <> ins_dis_estadoEvento.a_int_id Then
            Me.a_int_idRegistroSeleccionado = ins_dis_estadoEvento.a_int_id
            If Request.QueryString("nx") <> "" Then
                ' With an "nx" query value, the opener receives the new id and a callback name
                ' such as "s_busquedaAvanzada_X()", then the popup closes. Without it, the window
                ' just closes.
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','" & "s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If

            ' The controls are restyled to match the state now that a record id exists.
            Me.s_cambiarEstadoControles()
        End If
    End Sub

#End Region

#Region "Método de Búsqueda"

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every condition be appended with " and". For example, a name of
        ' a'b and an empty code give "1=1 and [estadoEvento] like '%a''b%'".
        Dim str_filtro As String = "1=1"

        If txt_estadoEvento.Text <> "" Then
            ' Single quotes are doubled so the typed text stays inside the SQL string literal.
            str_filtro &= " and [estadoEvento] like '%" & txt_estadoEvento.Text.Replace("'", "''") & "%'"
        End If

        If txt_estadoEvento_codigo.Text <> "" Then
            str_filtro &= " and [estadoEvento_codigo] like '%" & txt_estadoEvento_codigo.Text.Replace("'", "''") & "%'"
        End If


        Return str_filtro
    End Function

#End Region

#Region "Metodos personalizados"

    Private Sub establecerToolTipAyuda()
        ' Help text from res_campoAyuda is placed in a JavaScript string. Click or focus shows the
        ' bubble, and blur or a keypress hides tbl_bocadillo.
        txt_estadoEvento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento") & "')"
        txt_estadoEvento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento") & "')"
        txt_estadoEvento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoEvento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_estadoEvento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento_codigo") & "')"
        txt_estadoEvento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento_codigo") & "')"
        txt_estadoEvento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoEvento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub
    Private Sub quitarToolTipAyuda()
        ' Only the show handlers are cleared. The blur and keypress hide handlers stay as set.
        txt_estadoEvento.Attributes("onclick") = ""
        txt_estadoEvento.Attributes("onfocus") = ""

        txt_estadoEvento_codigo.Attributes("onclick") = ""
        txt_estadoEvento_codigo.Attributes("onfocus") = ""
    End Sub
    Private Sub s_mostrarControlesBusqueda()
    End Sub
    Private Sub s_ocultarControlesBusqueda()
    End Sub
#End Region
End Class
End Namespace
