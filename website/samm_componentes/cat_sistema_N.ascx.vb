' A user control for a "sistema" catalog record that displays, edits, creates and searches records
' through one form whose behaviour follows a_enu_estadoFormulario. On the first request Page_Load
' sets the labels and, if an id is in the query string, s_enlazar loads the record, checks whether
' it can be edited and picks the form state. The save button either persists the record through
' s_guardarFormulario or, in search state, builds a filter with f_str_obtenerFiltro. In both cases
' it raises OnActualizaGrilla so the container can refresh its grid. s_cambiarEstadoControles
' restyles the fields for each state.
Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_seg_cat_sistema_N
    Inherits website.samm_web.formularioASCX

    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Setup runs only on the first request, so values the user typed survive postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Si es postback, terminar
        If IsPostBack Then
            Exit Sub
        End If

        s_inicializarControles()

        'si se esta enviando un ID en el request, desplegar la información del registro
        If (Request.QueryString("id") <> "") Then
            ' CInt raises an exception for a non-numeric id; zero or negative ids are ignored by
            ' s_enlazar.
            s_enlazar(CInt(Request.QueryString("id")))
        End If

    End Sub

    ''' <summary>
    ''' The insercion state covers both new records and editing a loaded one, because s_enlazar also
    ''' uses it for edits; in despliegue state the button does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        'Si es inserción
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insercion Then
            s_guardarFormulario()
            ' This is reached only if s_guardarFormulario did not throw, so the grid is refreshed
            ' only after a successful save.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

            'si es búsqueda actualizar grilla
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_sistema.Text = Resources.res_metadata.cat_sistema_sistema
        lbl_sistema_codigo.Text = Resources.res_metadata.cat_sistema_sistema_codigo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        bus_idSistema.a_str_pagina = "sistema"
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base behaviour runs first, then each state applies its own style suffix: "_blo" for
        ' display, "_bus" for search, and none for insertion.
        MyBase.s_cambiarEstadoControles()

        If (Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.despliegue) Then
            Me.s_ocultarControlesBusqueda()
            txt_sistema.CssClass = "txt_formulario_blo"
            txt_sistema_codigo.CssClass = "txt_formulario_blo"
            bus_idSistema.CssClass = "_blo"
            bus_idSistema.a_bol_postBack = False
        End If

        If (Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda) Then
            ' Entering search state clears the fields so the filter starts with no conditions.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            txt_sistema.CssClass = "txt_formulario_bus"
            txt_sistema_codigo.CssClass = "txt_formulario_bus"
            bus_idSistema.CssClass = "_bus"
            bus_idSistema.a_bol_postBack = False
        End If

        If (Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insercion) Then
            Me.s_ocultarControlesBusqueda()
            txt_sistema.CssClass = "txt_formulario"
            txt_sistema_codigo.CssClass = "txt_formulario"
            bus_idSistema.CssClass = ""
            bus_idSistema.a_bol_postBack = False
        End If

    End Sub

    Overrides Sub s_limpiarControles()
        txt_sistema.Text = ""
        txt_sistema_codigo.Text = ""
        bus_idSistema.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_sistema.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        Dim cat_sistema As capadatos.samm_datos.cat_sistema

        ' A non-positive id returns before any state is set, leaving the form as it was.
        If p_int_idRegistro <= 0 Then
            Exit Sub
        End If

        cat_sistema = New capadatos.samm_datos.cat_sistema(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
        Me.a_int_idRegistroSeleccionado = p_int_idRegistro
        ' The record's uid, not its numeric id, is what the permission check below uses.
        Me.a_str_uid = cat_sistema.f_str_getUid()

        'Verificar permisos sobre el registro
        m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_sistema")

        'Si sólo lo va a ver, cargar los valores de las llaves
        If Not m_bol_registroEditable Then
            ' Read-only records load auxiliary values so the lookup can show the related name as
            ' text instead of a selectable value.
            cat_sistema.f_str_enlazarAuxiliares()
        End If

        '------- CAMPOS DEL REGISTRO -------------
        txt_sistema.Text = cat_sistema.a_str_sistema
        txt_sistema_codigo.Text = cat_sistema.a_str_sistema_codigo
        If m_bol_registroEditable Then
            bus_idSistema.ValorSeleccionado = cat_sistema.a_int_id_sistema
            bus_idSistema.a_str_texto = ""
        Else
            bus_idSistema.a_str_texto = cat_sistema.a_str_sistema_aux
        End If

        ' This keeps the record out of its own lookup list; for id 7 the filter is "id<>7".
        bus_idSistema.a_str_filtroTemporal = "id<>" + CStr(p_int_idRegistro)

        'Cambiar al estado del formulario
        If m_bol_registroEditable Then
            If (Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear) Then
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insercion
            ElseIf (Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar) Then
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insercion
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.despliegue
            End If
        Else
            Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.despliegue
        End If

    End Sub

    Public Sub s_guardarFormulario()

        Dim cat_sistema As capadatos.samm_datos.cat_sistema
        Dim str_error As String = ""

        cat_sistema = New capadatos.samm_datos.cat_sistema(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

        cat_sistema.a_str_sistema = txt_sistema.Text
        cat_sistema.a_str_sistema_codigo = txt_sistema_codigo.Text
        ' -1 means nothing is selected in the lookup, so the value already loaded into the data
        ' object is kept.
        If Not bus_idSistema.ValorSeleccionado = -1 Then
            cat_sistema.a_int_id_sistema = bus_idSistema.ValorSeleccionado
        End If

        ' An id of 0 means no record was loaded, so this inserts with the licence and current
        ' company; any other id updates.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            'Es inserción de registro
            str_error = cat_sistema.f_strInsertar(samm_web.web.f_str_licencia(True),
                                                  samm_web.web.f_str_empresaActual(),
                                                  Nothing)
        Else
            'Es actualización de registro
            str_error = cat_sistema.f_strActualizar(Nothing)
        End If

        ' A non-empty error string aborts the save with an exception, so the steps below and the
        ' caller's grid refresh do not run.
        If str_error <> "" Then
            Throw (New Exception(Resources.res_mensajes.errorGuardar + str_error))
        End If

        ' Keeping the data object's id means a later save from this form takes the update branch
        ' whenever that id is nonzero.
        Me.a_int_idRegistroSeleccionado = cat_sistema.a_int_id

        'si se ejecuta en el contexto de una busqueda avanzada llamar al script que carga el id del registro en el control que ejecuta la búsqueda avanzada
        If (Request.QueryString("nx") <> "") Then
            DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" + CStr(Me.a_int_idRegistroSeleccionado) + "','s_busquedaAvanzada_" + System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) + "()');window.close()", False)
        Else
            DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' The controls are restyled for whatever state is now current.
        Me.s_cambiarEstadoControles()

    End Sub

    Overrides Function f_str_obtenerFiltro() As String

        ' Starting with "1=1" lets every condition be appended with " and " whether or not an
        ' earlier one exists.
        Dim str_filtro As String = "1=1"

        If txt_sistema.Text <> "" Then
            ' Single quotes are doubled inside the LIKE literal; the text ab'c gives " and
            ' [sistema] like '%ab''c%'".
            str_filtro = str_filtro + " and [sistema] like '%" + txt_sistema.Text.Replace("'", "''") + "%'"
        End If

        If txt_sistema_codigo.Text <> "" Then
            str_filtro = str_filtro + " and [sistema_codigo] like '%" + txt_sistema_codigo.Text.Replace("'", "''") + "%'"
        End If

        ' The lookup adds an exact match only when a value is selected, since -1 means none.
        If bus_idSistema.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro + " and [id_sistema] =" + CStr(bus_idSistema.ValorSeleccionado)
        End If

        Return str_filtro

    End Function

    Private Sub establecerToolTipAyuda()

        ' The help text goes inside a single-quoted JavaScript argument; focus or click shows the
        ' bubble, and blur or a keypress hides tbl_bocadillo.
        txt_sistema.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_sistema_sistema + "')"
        txt_sistema.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_sistema_sistema + "')"
        txt_sistema.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sistema.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_sistema_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_sistema_sistema_codigo + "')"
        txt_sistema_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_sistema_sistema_codigo + "')"
        txt_sistema_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sistema_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    ''' <summary>
    ''' Only the show handlers are cleared; the onblur and onkeypress handlers stay, but they only
    ''' hide the bubble. The lookup's bubble text is cleared as well.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_sistema.Attributes("onclick") = ""
        txt_sistema.Attributes("onfocus") = ""

        txt_sistema_codigo.Attributes("onclick") = ""
        txt_sistema_codigo.Attributes("onfocus") = ""

        bus_idSistema.textoBocadillo = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
