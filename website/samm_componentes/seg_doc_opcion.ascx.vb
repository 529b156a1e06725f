' Provides a user control that shows, creates, duplicates and searches doc_opcion records through
' two text boxes: an option and an option code. The inherited form state a_enu_estadoFormulario
' drives the behaviour. s_enlazar loads a record and sets that state, s_cambiarEstadoControles
' restyles or clears the fields to match it, and the save button either persists the fields
' through s_guardarFormulario or builds a search filter with f_str_obtenerFiltro. The host page is
' told about the result through OnActualizaGrilla, using the command name guardarRegistro or
' ActualizaGrilla. A help checkbox adds or removes client-side tooltip handlers on both text
' boxes.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_componentes
Public Class controles_seg_doc_opcion
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_opcion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_opcion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_opcion As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_opcion_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_opcion_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set in s_enlazar from Aplicacion.f_bol_registroEditable for the record's uid and the
    ''' "doc_opcion" table, and used there to choose between the creando and consultando states.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label texts are set only on the first request, so later postbacks rely on the labels
        ' keeping their text across the round trip.
        If (Not Page.IsPostBack) Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' While creating or duplicating, the button saves, tells the host to refresh with
        ' "guardarRegistro", and then updates the master page's "upp_barra" panel. While
        ' searching, it sends the filter text as the command argument instead. In any other state
        ' a click does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.creando Or a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Toggling the checkbox adds or removes the client-side help handlers on both text boxes.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()

        lbl_opcion.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_opcion_opcion")
        lbl_opcion_codigo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_opcion_opcion_codigo")
        vlsFormulario.HeaderText = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        ' Each state gets its own CSS class: _blo for read-only viewing, _bus for searching, and
        ' the plain class for editing. States not listed here keep whatever classes they already
        ' had.
        If a_enu_estadoFormulario = enu_estadoFormulario.consultando Then
            s_ocultarControlesBusqueda()
            txt_opcion.CssClass = "txt_formulario_blo"
            txt_opcion_codigo.CssClass = "txt_formulario_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' The fields are cleared before search mode begins, so a search starts with no
            ' criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_opcion.CssClass = "txt_formulario_bus"
            txt_opcion_codigo.CssClass = "txt_formulario_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.creando Or a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_ocultarControlesBusqueda()
            txt_opcion.CssClass = "txt_formulario"
            txt_opcion_codigo.CssClass = "txt_formulario"
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_opcion.Text = ""
        txt_opcion_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Moves focus to the option box by its client ID, after the base class has handled focus.
        SetFocus(txt_opcion.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' Ids of zero or less are ignored entirely, which leaves the fields and the state
        ' unchanged.
        If p_int_idRegistro > 0 Then

            Dim m_doc_opcion As New capadatos.samm_datos.doc_opcion(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = m_doc_opcion.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_opcion")
            ' Only records that cannot be edited have their auxiliary data bound, before the
            ' values are copied into the text boxes.
            If Not m_bol_registroEditable Then
                m_doc_opcion.f_str_enlazarAuxiliares()
            End If


            txt_opcion.Text = m_doc_opcion.a_str_opcion
            txt_opcion_codigo.Text = m_doc_opcion.a_str_opcion_codigo

            ' An editable record is opened in the creando state when the user holds the matching
            ' permission; otherwise, or if the record is not editable, it opens read-only in the
            ' consultando state.
            If m_bol_registroEditable Then
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
                    'Es un nuevo registro y el usuario tiene permiso de creacion
                    a_enu_estadoFormulario = enu_estadoFormulario.creando
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    'Es un registro existente y el usuario tiene permiso de edicion
                    a_enu_estadoFormulario = enu_estadoFormulario.creando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consultando
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consultando
            End If




        End If

    End Sub

    Public Sub s_guardarFormulario()

        Dim m_doc_opcion As New capadatos.samm_datos.doc_opcion(a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual)
        Dim m_strSQL As String = ""

        m_doc_opcion.a_str_opcion = txt_opcion.Text
        m_doc_opcion.a_str_opcion_codigo = txt_opcion_codigo.Text

        ' An id of zero inserts a new row under the current licence and company, while any other
        ' id updates the existing row. Both calls report success with an empty string.
        If a_int_idRegistroSeleccionado = 0 Then
            m_strSQL = m_doc_opcion.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
            ' Rows in the intermediate tables are copied from a_int_idRegistroDuplicar to the new
            ' id only when the insert succeeded during duplication.
            If m_strSQL = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_opcion", a_int_idRegistroDuplicar, m_doc_opcion.a_int_id, website.samm_web.web.f_int_usuarioActual, website.samm_web.web.f_str_empresaActual("doc_opcion"), website.samm_web.web.f_str_licencia(True))
            End If
        Else
            m_strSQL = m_doc_opcion.f_strActualizar(Nothing)
        End If

        If Not m_strSQL = "" Then
            ' Any text the data layer returns is appended to the errorGuardar resource message and
            ' thrown, which stops the caller before it refreshes the grid.
            Throw New Exception(website.Resources.res_mensajes.errorGuardar & m_strSQL)
        End If

        ' After an insert the object holds a new id, so it is stored and the control states are
        ' refreshed. An update keeps the same id and skips this step.
        If Not a_int_idRegistroSeleccionado = m_doc_opcion.a_int_id Then
            a_int_idRegistroSeleccionado = m_doc_opcion.a_int_id
            s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String

        ' Starts from "1=1" so that each criterion can be appended with " and". Single quotes are
        ' doubled inside the LIKE pattern: typing O'Neil gives "1=1 and [opcion] like
        ' '%O''Neil%'". Empty boxes add nothing, so a filter of just "1=1" matches every row.
        Dim m_str_filtro As String = "1=1"

        If Not txt_opcion.Text = "" Then
            m_str_filtro += " and [opcion] like '%" & Replace(txt_opcion.Text, "'", "''") & "%'"
        End If

        If Not txt_opcion_codigo.Text = "" Then
            m_str_filtro += " and [opcion_codigo] like '%" & Replace(txt_opcion_codigo.Text, "'", "''") & "%'"
        End If

        Return m_str_filtro

    End Function

    Private Sub establecerToolTipAyuda()

        ' Each box shows its own help text from res_campoAyuda on click or focus, and hides the
        ' bubble on blur or on a key press.
        txt_opcion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.doc_opcion_opcion & "')"
        txt_opcion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.doc_opcion_opcion & "')"
        txt_opcion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_opcion_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.doc_opcion_opcion_codigo & "')"
        txt_opcion_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.doc_opcion_opcion_codigo & "')"
        txt_opcion_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcion_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub


    Private Sub quitarToolTipAyuda()

        ' Only the handlers that show the bubble are cleared, so blur and key press still hide it.
        txt_opcion.Attributes("onclick") = ""
        txt_opcion.Attributes("onfocus") = ""
        txt_opcion_codigo.Attributes("onclick") = ""
        txt_opcion_codigo.Attributes("onfocus") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
