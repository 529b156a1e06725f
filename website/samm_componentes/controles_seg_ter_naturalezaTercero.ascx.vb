' The user control shows one record of two text fields, a name and a code, and serves three jobs
' driven by the form state held in the base class: viewing, creating or duplicating, and
' searching. s_enlazar loads a record into the fields and then chooses the state from whether the
' record is editable and what the user may do. s_cambiarEstadoControles restyles the fields for
' that state. The save button either stores the fields through the data-layer object and asks the
' grid to refresh, or in search mode turns the fields into a SQL filter passed to the grid.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_ter_naturalezaTercero
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar, from the application's check on the loaded record's uid; when false
    ''' the form is forced into VER.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and the validation summary header are filled only on the first request, not on
        ' postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' CREAR and DUPLICAR save, then raise "guardarRegistro" and refresh the master page's
        ' upp_barra panel; BUSCAR sends the built filter instead; any other state does nothing. If
        ' the save throws, neither the grid refresh nor the panel update runs.
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CREAR) Or (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR) Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' DirectCast throws if the master page has no control of that name or it is not an
            ' UpdatePanel.
            DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSCAR) Then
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
        lbl_naturalezaTercero.Text = Resources.res_metadata.ter_naturalezatercero_naturalezatercero
        lbl_naturalezaTercero_codigo.Text = Resources.res_metadata.ter_naturalezatercero_naturalezatercero_codigo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base class runs first, then the fields get a CSS class per state: "_blo" in VER, "_bus"
    ''' in BUSCAR and the plain class in CREAR and DUPLICAR.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.VER Then
            s_ocultarControlesBusqueda()
            txt_naturalezaTercero.CssClass = "txt_formulario_blo"
            txt_naturalezaTercero_codigo.CssClass = "txt_formulario_blo"
        End If
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSCAR) Then
            ' Entering BUSCAR empties both fields so values of a loaded record do not become
            ' filter terms.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_naturalezaTercero.CssClass = "txt_formulario_bus"
            txt_naturalezaTercero_codigo.CssClass = "txt_formulario_bus"
        End If
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CREAR) Or (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR) Then
            s_ocultarControlesBusqueda()
            txt_naturalezaTercero.CssClass = "txt_formulario"
            txt_naturalezaTercero_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_naturalezaTercero.Text = ""
        txt_naturalezaTercero_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' The name field gets the focus after the base class has handled its own focus.
        SetFocus(txt_naturalezaTercero.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or below leaves the fields, the stored id and the state untouched.
        If p_int_idRegistro > 0 Then
            Dim l_obj_datos As New capadatos.samm_datos.ter_naturalezaTercero(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(l_obj_datos.f_str_getUid, "ter_naturalezaTercero")
            ' For a record that is not editable, f_str_enlazarAuxiliares is called before the
            ' values are read into the fields.
            If (Not m_bol_registroEditable) Then
                l_obj_datos.f_str_enlazarAuxiliares()
            End If

            txt_naturalezaTercero.Text = l_obj_datos.a_str_naturalezaTercero
            txt_naturalezaTercero_codigo.Text = l_obj_datos.a_str_naturalezaTercero_codigo
            If m_bol_registroEditable Then
                ' The stored id was just set from a positive argument, so here the edit permission
                ' decides between CREAR and VER.
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CREAR
                ElseIf _
            (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CREAR
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.VER
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.VER
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' Id 0 means a new row, which is inserted with the licence and company; any other id is
        ' updated. An empty result string means success.
        Dim l_obj_datos As New capadatos.samm_datos.ter_naturalezaTercero(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""

        l_obj_datos.a_str_naturalezaTercero = txt_naturalezaTercero.Text
        l_obj_datos.a_str_naturalezaTercero_codigo = txt_naturalezaTercero_codigo.Text

        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_obj_datos.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

            ' After a successful insert in DUPLICAR, the intermediate-table rows of
            ' a_int_idRegistroDuplicar are copied to the new id.
            If l_str_resultado = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR Then
                'Duplicamos las tablas intermedias
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("ter_naturalezaTercero", a_int_idRegistroDuplicar, l_obj_datos.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("ter_naturalezaTercero"), samm_web.web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_obj_datos.f_strActualizar(Nothing)
        End If

        If l_str_resultado <> "" Then
            ' Any non-empty result is appended to the save error message and thrown, which stops
            ' imbGuardar_Click before the grid refresh.
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If

        ' After an insert the data object holds the new id, which differs from the stored 0, so it
        ' is kept and the controls restyled; an update leaves the id alone.
        If a_int_idRegistroSeleccionado <> l_obj_datos.a_int_id Then
            a_int_idRegistroSeleccionado = l_obj_datos.a_int_id
            s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets each condition start with " and "; with both fields empty the filter matches
        ' every row. Example: name "ab'c" gives "1=1 and [naturalezaTercero] like '%ab''c%'", the
        ' quote doubled for SQL.
        Dim l_str_filtro As String = "1=1"

        If txt_naturalezaTercero.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [naturalezaTercero] like '%" & Replace(txt_naturalezaTercero.Text, "'", "''") & "%'"
        End If
        If txt_naturalezaTercero_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [naturalezaTercero_codigo] like '%" & Replace(txt_naturalezaTercero_codigo.Text, "'", "''") & "%'"
        End If

        Return l_str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted JavaScript string; onblur and onkeypress
        ' hide the tbl_bocadillo bubble.
        txt_naturalezaTercero.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero & "')"
        txt_naturalezaTercero.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero & "')"
        txt_naturalezaTercero.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_naturalezaTercero.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_naturalezaTercero_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero_codigo & "')"
        txt_naturalezaTercero_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero_codigo & "')"
        txt_naturalezaTercero_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_naturalezaTercero_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only onclick and onfocus are cleared, so onblur and onkeypress keep hiding the bubble.
        txt_naturalezaTercero.Attributes.Item("onclick") = ""
        txt_naturalezaTercero.Attributes.Item("onfocus") = ""
        txt_naturalezaTercero_codigo.Attributes.Item("onclick") = ""
        txt_naturalezaTercero_codigo.Attributes.Item("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
