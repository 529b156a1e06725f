' Edit and search form for session records with two text fields, sesion and sesion_codigo. The
' inherited state a_enu_estadoFormulario drives everything. s_cambiarEstadoControles restyles the
' fields for that state. s_enlazar loads a record and picks the state. The save button either
' stores the record or, in buscar state, sends a filter to the grid. s_guardarFormulario inserts
' when a_int_idRegistroSeleccionado is 0 and updates otherwise, then keeps the resulting id so
' later saves update the same row.
Imports capadatos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_seg_sesion
    Inherits formularioASCX

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'si es la primera vez que carga la pagina
        'toca inicializar todos los controles
        If Not IsPostBack Then
            ' Labels are set only on the first request because view state keeps their text across
            ' postbacks.
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' The same button saves in nuevo or duplicar state and searches in buscar state; in any
        ' other state, such as consulta, a click does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
            s_guardarFormulario()
            'actualizo la grilla para que muestre el nuevo registro
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            'como esta en un update panel tengo que hacer un update manual despues de guardar
            'Actualizo la barra de herramientas, nuevamente busco el control porque debe estar antes de invocar al evento
            Dim updPanel As UpdatePanel = CType(Page.Master.FindControl("upp_barra"), UpdatePanel)
            updPanel.Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' The grid handler can tell a search, command "ActualizaGrilla" with a filter
            ' argument, from a post-save refresh, command "guardarRegistro" with an empty
            ' argument.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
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
        lbl_sesion.Text = Resources.res_metadata.seg_sesion_sesion
        lbl_sesion_codigo.Text = Resources.res_metadata.seg_sesion_sesion_codigo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base class runs first, then only the state-specific CSS and clearing are applied here;
    ''' states not tested below keep whatever styling the fields already had.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta Then
            'como es una consulta ocupo todo el espacio horizontal disponible
            s_ocultarControlesBusqueda()
            txt_sesion.CssClass = "txt_formulario_blo"
            txt_sesion_codigo.CssClass = "txt_formulario_blo"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' Fields are emptied on entering search so values from a previously shown record do
            ' not become filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_sesion.CssClass = "txt_formulario_bus"
            txt_sesion_codigo.CssClass = "txt_formulario_bus"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
            s_ocultarControlesBusqueda()
            txt_sesion.CssClass = "txt_formulario"
            txt_sesion_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_sesion.Text = ""
        txt_sesion_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' SetFocus takes the client id, so the rendered textbox receives focus in the browser.
        SetFocus(txt_sesion.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of 0 or less leaves the fields and the form state unchanged.
        If p_int_idRegistro > 0 Then
            Dim objSeg_sesion As New samm_datos.seg_sesion(p_int_idRegistro, web.f_int_usuarioActual())
            ' The id is stored before the state is chosen. Because it is always greater than 0
            ' here, the state comes from a_bln_puedeEditar. For example, with id 7, an editable
            ' record and edit permission, the state is nuevo; without edit permission it is
            ' consulta.
            a_int_idRegistroSeleccionado = p_int_idRegistro

            'verifico que el objeto se pueda editar
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(objSeg_sesion.f_str_getUid(), "seg_sesion")

            If Not m_bol_registroEditable Then
                'cargue las listas de referencia
                objSeg_sesion.f_str_enlazarAuxiliares()
            End If

            txt_sesion.Text = objSeg_sesion.a_str_sesion
            txt_sesion_codigo.Text = objSeg_sesion.a_str_sesion_codigo

            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                    'si no tiene UID de registro tengo que es un formulario por crear o duplicar
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo

                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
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
        ' Constructing with id 0 gives a blank object for insertion; a positive id loads the
        ' existing row for update.
        Dim objSeg_sesion As New samm_datos.seg_sesion(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Dim strError As String = ""

        objSeg_sesion.a_str_sesion = txt_sesion.Text
        objSeg_sesion.a_str_sesion_codigo = txt_sesion_codigo.Text

        If a_int_idRegistroSeleccionado = 0 Then
            strError = objSeg_sesion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

            'si el estado es duplicar entonces copia todas las tablas intermedias por completo de un registro asociado a otro
            If strError = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
                ' Runs only after an insert without error, and copies the intermediate-table rows
                ' of a_int_idRegistroDuplicar onto the new record's id.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("seg_sesion", a_int_idRegistroDuplicar, objSeg_sesion.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("seg_sesion"), web.f_str_licencia(True))
            End If

        Else
            strError = objSeg_sesion.f_strActualizar(Nothing)
        End If

        If strError <> "" Then
            ' The exception propagates out of imbGuardar_Click, so the grid refresh and the
            ' toolbar panel update are skipped when saving fails.
            Throw New Exception(Resources.res_mensajes.errorGuardar & strError)
        End If

        'actualizo el uid del registro que se esta editando
        If Me.a_int_idRegistroSeleccionado <> objSeg_sesion.a_int_id Then
            ' After an insert the id goes from 0 to the new key. The next save then takes the
            ' update branch, and the controls are restyled for the current state.
            Me.a_int_idRegistroSeleccionado = objSeg_sesion.a_int_id
            'como no tenia UID antes pero ahora si tengo que cambiar a estado editar para que pueda guardar con los permisos adecuados
            s_cambiarEstadoControles()
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' The filter starts with "1=1" so that each criterion can be appended as " and ...". For
        ' example, sesion "ab'c" with an empty code gives "1=1 and [sesion] like '%ab''c%'",
        ' because single quotes are doubled.
        Dim str_filtro As String = "1=1"

        'establezco el filtro según el contenido de los controles
        If txt_sesion.Text <> "" Then
            str_filtro &= " and [sesion] like '%" & txt_sesion.Text.Replace("'", "''") & "%'"
        End If

        If txt_sesion_codigo.Text <> "" Then
            str_filtro &= " and [sesion_codigo] like '%" & txt_sesion_codigo.Text.Replace("'", "''") & "%'"
        End If

        Return str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' Clicking or focusing a field shows its help text through s_mostrarBocadillo; leaving the
        ' field or typing hides the tbl_bocadillo element.
        txt_sesion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion & "')"
        txt_sesion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion & "')"
        txt_sesion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sesion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_sesion_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion_codigo & "')"
        txt_sesion_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion_codigo & "')"
        txt_sesion_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sesion_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are removed; the blur and keypress handlers stay, and
        ' they only hide the bubble.
        txt_sesion.Attributes("onclick") = ""
        txt_sesion.Attributes("onfocus") = ""
        txt_sesion_codigo.Attributes("onclick") = ""
        txt_sesion_codigo.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

#Region "Variables"

    ''' <summary>
    ''' Set in s_enlazar from the record's uid and table name; when false the form is forced into
    ''' consulta state regardless of permissions.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#End Region

End Class
End Namespace
