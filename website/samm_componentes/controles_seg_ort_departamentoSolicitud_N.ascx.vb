' A form user control that creates, edits, views or searches one ort_departamentoSolicitud record,
' with two text fields and a yes/no radio list. On the first request it sets the label texts from
' resources and, if the query string carries an id, loads that record and picks edit or view state
' from its editability and the user's permissions. The inherited state a_enu_estadoFormulario
' drives both the CSS classes set in s_cambiarEstadoControles and what the save button does. In
' edit state the button saves the record and raises OnActualizaGrilla with "guardarRegistro". In
' search state it raises OnActualizaGrilla with "ActualizaGrilla" and a SQL filter built from the
' fields. A checkbox attaches or detaches client-side help bubbles on the inputs.
Imports System.Data.Common
Imports System.Web.UI.WebControls

Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_seg_ort_departamentoSolicitud_N
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable; when False the record's auxiliaries
    ''' are bound and the form is forced into view state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Initialization runs only on the first request, so postbacks keep what the user typed. A
    ''' non-numeric id makes CType throw, and an id of zero or less makes s_enlazar do nothing.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()

            ' In VB a missing query value is Nothing, which compares equal to "", so no id means
            ' no load.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CType(Request.QueryString("id"), Integer))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving happens before the event is raised, so listeners see the stored record. A failed
        ' save throws and the event is never raised. Any other state, such as view, makes the
        ' click do nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.estado_editar Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.estado_buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_departamentoSolicitud.Text = website.Resources.res_metadata.ort_departamentosolicitud_departamentosolicitud
        lbl_departamentoSolicitud_codigo.Text = website.Resources.res_metadata.ort_departamentosolicitud_departamentosolicitud_codigo
        lbl_recibeSolicitudes.Text = website.Resources.res_metadata.ort_departamentosolicitud_recibesolicitudes

        vlsFormulario.HeaderText = website.Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base behaviour runs first, then the inputs get the CSS suffix of the current state:
    ''' "_blo" in view, "_bus" in search, none in edit. Entering search also empties the fields, so
    ''' an old record's values are not used as criteria.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.estado_visualizar Then
            s_ocultarControlesBusqueda()
            txt_departamentoSolicitud.CssClass = "txt_formulario_blo"
            txt_departamentoSolicitud_codigo.CssClass = "txt_formulario_blo"
            rbl_recibeSolicitudes.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.estado_buscar Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_departamentoSolicitud.CssClass = "txt_formulario_bus"
            txt_departamentoSolicitud_codigo.CssClass = "txt_formulario_bus"
            rbl_recibeSolicitudes.CssClass = "rbl_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.estado_editar Then
            s_ocultarControlesBusqueda()
            txt_departamentoSolicitud.CssClass = "txt_formulario"
            txt_departamentoSolicitud_codigo.CssClass = "txt_formulario"
            rbl_recibeSolicitudes.CssClass = "rbl"
        End If
    End Sub

    ''' <summary>
    ''' Setting SelectedValue to Nothing clears the radio selection, which makes f_str_obtenerFiltro
    ''' skip that criterion.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_departamentoSolicitud.Text = ""
        txt_departamentoSolicitud_codigo.Text = ""
        rbl_recibeSolicitudes.SelectedValue = Nothing

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_departamentoSolicitud.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less leave the form untouched. Otherwise the record is loaded for the current
    ''' user and its id and uid are kept for the save and editability checks.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then

            Dim departamentoSolicitud As New ort_departamentoSolicitud(p_int_idRegistro, web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = departamentoSolicitud.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "ort_departamentoSolicitud")

            If Not m_bol_registroEditable Then
                departamentoSolicitud.f_str_enlazarAuxiliares()
            End If


            txt_departamentoSolicitud.Text = departamentoSolicitud.a_str_departamentoSolicitud
            txt_departamentoSolicitud_codigo.Text = departamentoSolicitud.a_str_departamentoSolicitud_codigo
            ' "1" and "0" are what CBool turns back into True and False on save, so a loaded value
            ' round-trips unchanged.
            If departamentoSolicitud.a_bol_recibeSolicitudes Then
                rbl_recibeSolicitudes.SelectedValue = "1"
            Else
                rbl_recibeSolicitudes.SelectedValue = "0"
            End If


            ' An editable record opens for editing only if the user holds the matching create or
            ' edit right. Otherwise it opens read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.estado_editar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.estado_editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.estado_visualizar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.estado_visualizar
            End If

        End If
    End Sub

    ''' <summary>
    ''' With no selected id the record is inserted with the licence and current company, and
    ''' otherwise it is updated. The transaction passed in is Nothing. A non-empty error string
    ''' stops the save with an exception prefixed by the resource message.
    ''' </summary>
    Sub s_guardarFormulario()
        Dim transaccion As DbTransaction = Nothing
        Dim departamentoSolicitud As New ort_departamentoSolicitud(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        Dim str_error As String = ""

        departamentoSolicitud.a_str_departamentoSolicitud = txt_departamentoSolicitud.Text
        departamentoSolicitud.a_str_departamentoSolicitud_codigo = txt_departamentoSolicitud_codigo.Text
        ' With nothing selected the object keeps the value it loaded from the database.
        If rbl_recibeSolicitudes.SelectedValue <> Nothing Then departamentoSolicitud.a_bol_recibeSolicitudes = CBool(rbl_recibeSolicitudes.SelectedValue)
        If a_int_idRegistroSeleccionado = 0 Then
            str_error = departamentoSolicitud.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), transaccion)
        Else
            str_error = departamentoSolicitud.f_strActualizar(transaccion)
        End If


        If str_error <> "" Then
            Throw New Exception(website.Resources.res_mensajes.errorGuardar & str_error)
        End If
        ' Reading the id back from the object gives a freshly inserted record its new id before
        ' the opener is notified.
        a_int_idRegistroSeleccionado = departamentoSolicitud.a_int_id
        Dim str_nx As String = Request.QueryString("nx")
        ' Only letters, digits, underscore and $ pass the check. For example nx "cliente" with new
        ' id 42 calls capturarNuevoID('42','s_busquedaAvanzada_cliente()') on the opener and then
        ' closes the window.
        If str_nx <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(str_nx, "^[\w$]+$") Then
            CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(str_nx) & "()');window.close()", False)
        Else
            CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If
        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so each criterion can be appended with " and ". For example name O'Neil
    ''' and recibe "1" give: 1=1 and [departamentoSolicitud] like '%O''Neil%' and
    ''' [recibeSolicitudes] = 1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim str_where As String

        str_where = "1=1"

        If txt_departamentoSolicitud.Text <> "" Then
            str_where = str_where & " and [departamentoSolicitud] like '%" & Replace(txt_departamentoSolicitud.Text, "'", "''") & "%'"
        End If
        If txt_departamentoSolicitud_codigo.Text <> "" Then
            str_where = str_where & " and [departamentoSolicitud_codigo] like '%" & Replace(txt_departamentoSolicitud_codigo.Text, "'", "''") & "%'"
        End If
        If rbl_recibeSolicitudes.SelectedValue <> "" Then
            str_where = str_where & " and [recibeSolicitudes] = " & rbl_recibeSolicitudes.SelectedValue
        End If

        Return str_where
    End Function

    ''' <summary>
    ''' Each field's help text comes from res_campoAyuda and is placed inside single quotes in the
    ''' handler script. Blur and keypress hide the bubble table.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_departamentoSolicitud.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud & "')"
        txt_departamentoSolicitud.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud & "')"
        txt_departamentoSolicitud.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_departamentoSolicitud.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_departamentoSolicitud_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud_codigo & "')"
        txt_departamentoSolicitud_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud_codigo & "')"
        txt_departamentoSolicitud_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_departamentoSolicitud_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_recibeSolicitudes.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ort_departamentosolicitud_recibesolicitudes & "')"
        rbl_recibeSolicitudes.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ort_departamentosolicitud_recibesolicitudes & "')"

        ' While the pointer is over the radio list, document.onmousedown is cleared, and leaving
        ' the list puts back ocultar_bocadillo.
        rbl_recibeSolicitudes.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_recibeSolicitudes.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub
    ''' <summary>
    ''' Only the onclick and onfocus handlers are blanked, so the blur, keypress and mouse handlers
    ''' stay attached.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_departamentoSolicitud.Attributes("onclick") = ""
        txt_departamentoSolicitud.Attributes("onfocus") = ""
        txt_departamentoSolicitud_codigo.Attributes("onclick") = ""
        txt_departamentoSolicitud_codigo.Attributes("onfocus") = ""
        rbl_recibeSolicitudes.Attributes("onclick") = ""
        rbl_recibeSolicitudes.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Called when entering search state; it has no statements, so no control visibility changes.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

End Class
End Namespace
