' A user control for viewing, editing and searching tipoPendiente records, which have two text
' fields: the value and its code. s_enlazar loads a record by id, stores its id and uid in
' inherited form state and picks Edicion or Consulta. s_cambiarEstadoControles then restyles the
' two text boxes for the current state. The save button has two paths: in edit states it persists
' through s_guardarFormulario and raises OnActualizaGrilla with "guardarRegistro", and in Busqueda
' it raises the event with the filter built by f_str_obtenerFiltro.
Imports capadatos.samm_datos
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_doc_tipoPendiente
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Result of f_bol_registroEditable for the record being bound; it is set and read only inside
    ''' s_enlazar.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Protected"

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Label texts and the validation header are filled only on the first request, so postbacks
        ' rely on the controls keeping their text.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only the edit states and Busqueda react; a click in any other state, such as Consulta,
        ' does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EdicionDuplicado Then
            s_guardarFormulario()
            ' Runs only if s_guardarFormulario did not throw, so a failed save never refreshes the
            ' grid.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' In search mode nothing is saved; the filter text travels as the command argument for
            ' the grid to apply.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "Inicializar"

    Public Sub s_inicializarControles()
        lbl_tipoPendiente.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipopendiente_tipopendiente")
        lbl_tipoPendiente_codigo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipopendiente_tipopendiente_codigo")
        vlsFormulario.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

    End Sub

#End Region

#Region "Forma"

    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' These three checks are independent, so any other state keeps the CssClass values left by
        ' the base implementation.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta Then
            s_ocultarControlesBusqueda()
            txt_tipoPendiente.CssClass = "txt_formulario_blo"
            txt_tipoPendiente_codigo.CssClass = "txt_formulario_blo"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' Entering search clears both boxes, so the filter starts as "1=1" and matches every
            ' row.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_tipoPendiente.CssClass = "txt_formulario_bus"
            txt_tipoPendiente_codigo.CssClass = "txt_formulario_bus"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EdicionDuplicado Then
            s_ocultarControlesBusqueda()
            txt_tipoPendiente.CssClass = "txt_formulario"
            txt_tipoPendiente_codigo.CssClass = "txt_formulario"
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_tipoPendiente.Text = ""
        txt_tipoPendiente_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()

        SetFocus(txt_tipoPendiente.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim l_doc_tipoPendiente As capadatos.samm_datos.doc_tipoPendiente

        ' An id of zero or less changes nothing: no field, selected id or state is touched.
        If (p_int_idRegistro > 0) Then
            l_doc_tipoPendiente = New capadatos.samm_datos.doc_tipoPendiente(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_doc_tipoPendiente.f_str_getUid()

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "doc_tipoPendiente")
            ' Auxiliary data is bound only for records that cannot be edited, before their values
            ' are shown.
            If Not m_bol_registroEditable Then
                l_doc_tipoPendiente.f_str_enlazarAuxiliares()
            End If

            txt_tipoPendiente.Text = l_doc_tipoPendiente.a_str_tipoPendiente
            txt_tipoPendiente_codigo.Text = l_doc_tipoPendiente.a_str_tipoPendiente_codigo

            If m_bol_registroEditable Then
                ' Within this block the selected id is always positive, so the state is Edicion
                ' when a_bln_puedeEditar is true and Consulta otherwise.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' A selected id of 0 builds a new record and takes the insert path; any other id loads
        ' that record for update.
        Dim l_doc_tipoPendiente As New capadatos.samm_datos.doc_tipoPendiente(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""

        l_doc_tipoPendiente.a_str_tipoPendiente = txt_tipoPendiente.Text
        l_doc_tipoPendiente.a_str_tipoPendiente_codigo = txt_tipoPendiente_codigo.Text

        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_doc_tipoPendiente.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
            ' An empty result string means success; only then, when duplicating, are the
            ' intermediate-table rows of a_int_idRegistroDuplicar copied to the new id.
            If l_str_resultado = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EdicionDuplicado Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_tipoPendiente", a_int_idRegistroDuplicar, l_doc_tipoPendiente.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("doc_tipoPendiente"), samm_web.web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_doc_tipoPendiente.f_strActualizar(Nothing)
        End If

        ' Any non-empty result is error text appended to the errorGuardar message, and the
        ' exception propagates out of imbGuardar_Click.
        If Not l_str_resultado = "" Then
            Throw New Exception(website.Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If

        ' After an insert the record carries its new id. For example, 0 becomes 57 and the form
        ' stores 57, so the next save updates instead of inserting again.
        If Not a_int_idRegistroSeleccionado = l_doc_tipoPendiente.a_int_id Then
            a_int_idRegistroSeleccionado = l_doc_tipoPendiente.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

#End Region

    Public Overrides Function f_str_obtenerFiltro() As String
        ' The "1=1" base lets each condition be appended with " and"; with both boxes empty the
        ' filter stays "1=1".
        Dim filtro As String = "1=1"


        If Not txt_tipoPendiente.Text = "" Then
            ' Single quotes are doubled inside the SQL literal, so O'Neil becomes like
            ' '%O''Neil%'. The % and _ characters typed by the user still act as wildcards.
            filtro += " and [tipoPendiente] like '%" & Replace(txt_tipoPendiente.Text, "'", "''") & "%'"
        End If
        If Not txt_tipoPendiente_codigo.Text = "" Then
            filtro += " and [tipoPendiente_codigo] like '%" & Replace(txt_tipoPendiente_codigo.Text, "'", "''") & "%'"
        End If

        Return filtro
    End Function

#Region "Funciones Comunes de Formularios"
    Private Sub establecerToolTipAyuda()

        ' The help text from res_campoAyuda is placed inside a JavaScript string literal. Focus
        ' reuses the click handler, while blur and keypress hide 'tbl_bocadillo'.
        txt_tipoPendiente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tipopendiente_tipopendiente") & "')"
        txt_tipoPendiente.Attributes("onfocus") = txt_tipoPendiente.Attributes("onclick")
        txt_tipoPendiente.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoPendiente.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoPendiente_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tipopendiente_tipopendiente_codigo") & "')"
        txt_tipoPendiente_codigo.Attributes("onfocus") = txt_tipoPendiente_codigo.Attributes("onclick")
        txt_tipoPendiente_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoPendiente_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    Private Sub quitarToolTipAyuda()

        ' Only the show handlers are cleared; the onblur and onkeypress handlers stay and still
        ' hide the balloon.
        txt_tipoPendiente.Attributes("onclick") = ""
        txt_tipoPendiente.Attributes("onfocus") = ""
        txt_tipoPendiente_codigo.Attributes("onclick") = ""
        txt_tipoPendiente_codigo.Attributes("onfocus") = ""

    End Sub
#End Region

    ''' <summary>
    ''' Called when the form enters Busqueda and, with its pair below, when it leaves it; both
    ''' bodies are empty.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub
End Class
End Namespace
