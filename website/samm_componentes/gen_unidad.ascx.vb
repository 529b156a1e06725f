' Drives a user control for one gen_unidad record with two text fields, unidad and unidad_codigo,
' whose behaviour follows the inherited state a_enu_estadoFormulario. On first load it sets labels
' from resource strings and, when the query string carries an id, loads that record through
' s_enlazar, which also chooses between entry and read-only consulta state. The save button either
' stores the record through s_guardarFormulario and closes the window, or, while searching, sends
' a filter from f_str_obtenerFiltro to the grid through OnActualizaGrilla.
' s_cambiarEstadoControles restyles the text boxes for each state.
Imports website.samm_web
Imports capadatos
Imports samm_logica
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.Resources

Namespace samm_componentes
Partial Public Class controles_seg_gen_unidad_N
    Inherits formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable; when False the record stays in
    ''' consulta state and its auxiliary data is bound.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and record binding run only on the first request, so on postbacks the fields keep
        ' their posted values.
        If Not IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                ' CInt fails on a non-numeric id, and s_enlazar ignores an id of 0 or less.
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In nuevo_registro state the click saves, then raises guardarRegistro with an empty
        ' argument. In buscando_registro it raises ActualizaGrilla with the filter as the
        ' argument. Any other state does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo_registro Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscando_registro Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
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
        lbl_unidad.Text = res_metadata.gen_unidad_unidad

        lbl_unidad_codigo.Text = res_metadata.gen_unidad_unidad_codigo

        vlsFormulario.HeaderText = res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Base handling runs first, then each state gets its own CSS class: _blo in consulta, _bus
    ''' while searching, and the plain class for entry. Entering search also clears both fields so
    ''' that old values do not become filter terms.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            txt_unidad.CssClass = "txt_formulario_blo"
            txt_unidad_codigo.CssClass = "txt_formulario_blo"
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscando_registro Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_unidad.CssClass = "txt_formulario_bus"
            txt_unidad_codigo.CssClass = "txt_formulario_bus"
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.nuevo_registro Then
            s_ocultarControlesBusqueda()
            txt_unidad.CssClass = "txt_formulario"
            txt_unidad_codigo.CssClass = "txt_formulario"
        End If
    End Sub
    Public Overrides Sub s_limpiarControles()
        txt_unidad.Text = ""
        txt_unidad_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_unidad.ClientID)
    End Sub
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            ' The uid read from this object keys the editability check, together with the table
            ' name.
            Dim unidad As New samm_datos.gen_unidad(p_int_idRegistro, web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = unidad.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_unidad")

            If Not m_bol_registroEditable Then
                unidad.f_str_enlazarAuxiliares()
            End If
            txt_unidad.Text = unidad.a_str_unidad

            txt_unidad_codigo.Text = unidad.a_str_unidad_codigo


            ' The record opens for entry only when it is editable and the user holds the matching
            ' create or edit permission. Otherwise it falls back to consulta.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo_registro
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo_registro
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If

        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' Id 0 means a new record, so f_strInsertar receives the licence and current company; any
        ' other id is updated. A non-empty result is error text and aborts by exception before the
        ' id or the window are touched.
        Dim unidad = New samm_datos.gen_unidad(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Dim str_res As String = ""

        unidad.a_str_unidad = txt_unidad.Text

        unidad.a_str_unidad_codigo = txt_unidad_codigo.Text


        If a_int_idRegistroSeleccionado = 0 Then
            str_res = unidad.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
        Else
            str_res = unidad.f_strActualizar(Nothing)
        End If
        If str_res <> "" Then
            Throw New Exception(res_mensajes.errorGuardar & str_res)
        End If

        ' After an insert this picks up the newly assigned id.
        a_int_idRegistroSeleccionado = unidad.a_int_id

        ' With an nx parameter, the opener receives the id and a JavaScript-encoded search
        ' function name to call, for example id 7 and nx=abc give
        ' capturarNuevoID('7','s_busquedaAvanzada_abc()'), and then this window closes.
        If Request.QueryString("nx") <> "" Then
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String

        ' Starting from 1=1 lets each filled field be appended with "and", while empty fields add
        ' nothing. Single quotes are doubled for the literal, so O'Neil becomes like '%O''Neil%'.
        str_filtro = "1=1"
        If txt_unidad.Text <> "" Then str_filtro = str_filtro & " and [unidad] like '%" & txt_unidad.Text.Replace("'", "''") & "%'"

        If txt_unidad_codigo.Text <> "" Then str_filtro = str_filtro & " and [unidad_codigo] like '%" & txt_unidad_codigo.Text.Replace("'", "''") & "%'"

        Return str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' Clicking or focusing a field shows its help text in the tbl_bocadillo bubble, and
        ' leaving the field or typing hides it.
        txt_unidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_unidad_unidad & "')"
        txt_unidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_unidad_unidad & "')"
        txt_unidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_unidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_unidad_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_unidad_unidad_codigo & "')"
        txt_unidad_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gen_unidad_unidad_codigo & "')"
        txt_unidad_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_unidad_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub
    Private Sub quitarToolTipAyuda()
        txt_unidad.Attributes("onclick") = ""
        txt_unidad.Attributes("onfocus") = ""
        txt_unidad_codigo.Attributes("onclick") = ""
        txt_unidad_codigo.Attributes("onfocus") = ""
    End Sub
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub

End Class
End Namespace
