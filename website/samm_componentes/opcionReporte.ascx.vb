Imports capadatos
Imports interfaces
Imports website.samm_web
Imports samm_logica
Imports System.Web.UI.WebControls
Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_seg_rep_opcionReporte
    Inherits formularioASCX

    ''' <summary>
    ''' This is set in s_enlazar and is an ordinary field, so it does not survive a postback.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Inicializa el control de usuario
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Resource texts are set only on the first load and rely on view state to stay in place on
        ' postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Realiza la acción de insertar o actualizar según corresponda.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving happens only in Nuevo or Duplicar, and Nuevo covers both insert and update. The
        ' grid is told after the save succeeds, because a failed save throws first. The master
        ' page must hold an UpdatePanel with the id upp_barra, or this line fails.
        If (a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar) Then
            s_guardarFormulario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.Buscar) Then
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Muestra u oculta los bocadillos de ayuda de cada control, según el campo CheckBox ayudaCampo
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Inicializa los recursos de cada control en la página web
    ''' </summary>
    Public Sub s_inicializarControles()
        'Recursos de los controles del formulario
        lbl_opcionReporte.Text = Resources.res_metadata.rep_opcionreporte_opcionreporte
        lbl_opcionReporte_codigo.Text = Resources.res_metadata.rep_opcionreporte_opcionreporte_codigo

        'Recursos ValidationSummary
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Redefine el comportamiento del método para cambiar el estado del control según el estado del formulario
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base runs first, so the CSS classes set below override whatever it applies.
        MyBase.s_cambiarEstadoControles()

        If (a_enu_estadoFormulario = enu_estadoFormulario.Buscado) Then
            'CONSULTADO
            s_ocultarControlesBusqueda()

            ' The _blo classes mark the read-only look of a loaded record, and the _bus classes
            ' mark search mode.
            Me.txt_opcionReporte.CssClass = "txt_formulario_blo"
            Me.txt_opcionReporte_codigo.CssClass = "txt_formulario_blo"

        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.Buscar) Then
            'BUSCAR
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            Me.txt_opcionReporte.CssClass = "txt_formulario_bus"
            Me.txt_opcionReporte_codigo.CssClass = "txt_formulario_bus"

        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar) Then
            'NUEVO O ACTUALIZAR
            s_ocultarControlesBusqueda()

            Me.txt_opcionReporte.CssClass = "txt_formulario"
            Me.txt_opcionReporte_codigo.CssClass = "txt_formulario"

        End If
    End Sub

    ''' <summary>
    ''' Redefine el método que limpia los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_opcionReporte.Text = ""
        Me.txt_opcionReporte_codigo.Text = ""
    End Sub

    ''' <summary>
    ''' Redefine el método focus
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' The ClientID is used so focus lands on the name box as rendered in the page.
        SetFocus(Me.txt_opcionReporte.ClientID)
    End Sub

    ''' <summary>
    ''' Carga la información de la entidad en el formulario
    ''' </summary>
    ''' <param name="p_int_idRegistro">Id del registro a cargar</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of 0 or less loads nothing and leaves the form state unchanged.
        If (p_int_idRegistro > 0) Then

            Dim l_obj_registro As New capadatos.samm_datos.rep_opcionReporte(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            'Registrar el último registro consultado sobre la tabla actual
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro

            'Se obtiene el uid del registro seleccionado para enviarlo a la tabla 
            'de auditoría al momento de borrar si es el caso
            Me.a_str_uid = l_obj_registro.f_str_getUid()

            'Poner el formulario en modo de edición solo si el registro pertenece a
            'la empresa actual
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, _
                "rep_opcionReporte")
            ' Auxiliary data is bound only for records this company cannot edit.
            If (Not m_bol_registroEditable) Then
                l_obj_registro.f_str_enlazarAuxiliares()
            End If

            '###  Campos Texto  ###
            Me.txt_opcionReporte.Text = l_obj_registro.a_str_opcionReporte
            Me.txt_opcionReporte_codigo.Text = l_obj_registro.a_str_opcionReporte_codigo

            ' Whether the record can be edited depends on the owning company. Even when it can, it
            ' opens for editing only if the user has the edit permission; otherwise it stays read
            ' only.
            If m_bol_registroEditable Then

                If Me.a_int_idRegistroSeleccionado = 0 Then
                    If Me.a_bln_puedeCrear Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                    Else
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscado
                    End If
                ElseIf Me.a_int_idRegistroSeleccionado > 0 Then
                    If Me.a_bln_puedeEditar Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                    Else
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscado
                    End If
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscado
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscado
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guarda la información del formulario en la BD
    ''' </summary>
    Public Sub s_guardarFormulario()
        '1. Crear una instancia del objeto de entidad
        Dim l_obj_opcionReporte As New capadatos.samm_datos.rep_opcionReporte(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim l_str_resultado As String = ""

        '2. Poblar el objeto
        '###  Campos Texto  ###
        l_obj_opcionReporte.a_str_opcionReporte = txt_opcionReporte.Text
        l_obj_opcionReporte.a_str_opcionReporte_codigo = txt_opcionReporte_codigo.Text

        ' An id of 0 means no record is loaded, so the record is inserted. Any other id is an
        ' update.
        If (Me.a_int_idRegistroSeleccionado = 0) Then
            '3. Invocar al método insertar
            l_str_resultado = l_obj_opcionReporte.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            'Duplicar registros de la tabla actual que hay en las tablas 
            'intermedias que la referencian
            If l_str_resultado = "" AndAlso (Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar) Then
                ' This runs only after the insert, so the new id exists to copy the intermediate
                ' rows onto. The source rows come from a_int_idRegistroDuplicar.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("rep_opcionReporte", _
                    a_int_idRegistroDuplicar, _
                    l_obj_opcionReporte.a_int_id, _
                    samm_web.web.f_int_usuarioActual(), _
                    samm_web.web.f_str_empresaActual("rep_opcionReporte"), _
                    samm_web.web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_obj_opcionReporte.f_strActualizar(Nothing)
        End If

        ' An empty result means success. Any other text is appended to the save error message and
        ' thrown.
        If (l_str_resultado <> "") Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        Else
            ' After an insert the entity holds its new id. Keeping that id makes the next save on
            ' this form an update, and the controls are refreshed to match the new state.
            If Not (Me.a_int_idRegistroSeleccionado = l_obj_opcionReporte.a_int_id) Then
                Me.a_int_idRegistroSeleccionado = l_obj_opcionReporte.a_int_id
                'Cambiar estado de los controles
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting with 1=1 lets each condition be joined with " and" whether or not an earlier
        ' one was added. With both boxes empty the filter matches every row. For example, a name
        ' of ven gives 1=1 and [opcionReporte] like '%ven%'.
        Dim l_str_strFiltro As String = "1=1"

        If (Me.txt_opcionReporte.Text <> "") Then
            ' Single quotes are doubled so the typed text stays inside the SQL literal, so O'Neil
            ' becomes '%O''Neil%'.
            l_str_strFiltro = l_str_strFiltro & " and [opcionReporte] like '%" & Me.txt_opcionReporte.Text.Replace("'", "''") & "%'"
        End If
        If (Me.txt_opcionReporte_codigo.Text <> "") Then
            l_str_strFiltro = l_str_strFiltro & " and [opcionReporte_codigo] like '%" & Me.txt_opcionReporte_codigo.Text.Replace("'", "''") & "%'"
        End If
        Return l_str_strFiltro
    End Function

    ''' <summary>
    ''' Activa los tooltip o bocadillos de ayuda de los controles del formulario
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        '  ### LISTA DE CONTROLES ###
        Me.txt_opcionReporte.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_opcionreporte_opcionreporte & "')"
        ' The bubble shows on both click and focus, so keyboard navigation also shows it. Typing
        ' or leaving the box hides it.
        Me.txt_opcionReporte.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_opcionreporte_opcionreporte & "')"
        Me.txt_opcionReporte.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_opcionReporte.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_opcionReporte_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_opcionreporte_opcionreporte_codigo & "')"
        Me.txt_opcionReporte_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_opcionreporte_opcionreporte_codigo & "')"
        Me.txt_opcionReporte_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_opcionReporte_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Desactiva los tooltip o bocadillos de ayuda de los controles del formulario
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        '  ### LISTA DE CONTROLES ###
        Me.txt_opcionReporte.Attributes("onclick") = ""
        ' Only onclick and onfocus are cleared. The onblur and onkeypress handlers stay, and they
        ' only hide the bubble.
        Me.txt_opcionReporte.Attributes("onfocus") = ""
        Me.txt_opcionReporte_codigo.Attributes("onclick") = ""
        Me.txt_opcionReporte_codigo.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    '''  Mostrar los controles requeridos para la búsqueda
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    '''  Ocultar los controles que no se usan en la búsqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
