Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports capadatos.samm_catalogos
Imports capadatos.samm_entidades
Imports samm_logica
Imports samm_logica.Aplicacion
Imports interfaces

Namespace samm_componentes
Partial Class controles_seg_lic_parametro
    Inherits samm_web.formularioASCX

    Private m_bol_registroEditable As Boolean

#Region "METODOS DE LA PÁGINA"
    ''' <summary>
    ''' Metodo que se ejecuto al cargar la pagina
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and the validation header are set only on the first load of the control, not on
        ' postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Evento que se llama al dar click en el botono guardar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) _
    Handles imbGuardar.Click


        ' Only the Editando and Clonando states save. Busqueda reruns the grid with the current
        ' filter, and any other state, such as ConsultarDetalle, does nothing on this click.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Editando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Clonando Then
            Call s_guardarFormulario()
            'actualiza grilla
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            ' This runs only after the save returns. If s_guardarFormulario throws, neither the
            ' grid nor the upp_barra panel of the master page is refreshed.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            'actualiza grilla
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Metodo que se ejecuta al checar o desechear la opcion desea mostrar tool tips de ayuda
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "METODOS PUBLICOS"

    ''' <summary>
    ''' Metodo que inicializa los controles del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        lbl_parametro.Text = Resources.res_metadata.lic_parametro_parametro
        lbl_parametro_codigo.Text = Resources.res_metadata.lic_parametro_parametro_codigo
        lbl_descripcion.Text = Resources.res_metadata.lic_parametro_descripcion

        '--------------------------------------------------------------------------------
        ' Establece los mensajes del usuario en el formulario
        '--------------------------------------------------------------------------------

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub


    ''' <summary>
    ''' Metodo que actualiza los controles al cambiar el estado del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base state change runs first, and the per-state CSS classes below then apply on top
        ' of it.
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.ConsultarDetalle Then
            Call s_ocultarControlesBusqueda()
            txt_parametro.CssClass = "txt_formulario_blo"
            txt_parametro_codigo.CssClass = "txt_formulario_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Entering Busqueda clears the fields so that values from the previous record do not
            ' become filter terms.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            txt_parametro.CssClass = "txt_formulario_bus"
            txt_parametro_codigo.CssClass = "txt_formulario_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Editando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Clonando Then
            Call s_ocultarControlesBusqueda()
            txt_parametro.CssClass = "txt_formulario"
            txt_parametro_codigo.CssClass = "txt_formulario"
            txt_descripcion.CssClass = "txt_formulario"
        End If
    End Sub

    ''' <summary>
    ''' Metodo que limpia los controles del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_limpiarControles()
        txt_parametro.Text = ""
        txt_parametro_codigo.Text = ""
        ' The description control takes its value through Texto, not Text.
        txt_descripcion.Texto = ""
    End Sub

    ''' <summary>
    ''' Metodo para poner el foco del control
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the parameter name field after the base focus logic has run.
        SetFocus(txt_parametro.ClientID)
    End Sub


    ''' <summary>
    ''' Método que carga la información del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' An id of 0 or less loads nothing and leaves the fields and the form state as they were.
        If p_int_idRegistro > 0 Then

            '--------------------------------------------------------------------------------
            'se llena la estructura con los datos del ID recibido(Busqueda en la BD)
            '--------------------------------------------------------------------------------
            Dim l_lic_parametro As New lic_parametro(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            '--------------------------------------------------------------------------------
            'se establece el registro recibido como registro en curso
            '--------------------------------------------------------------------------------
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The editability check uses the uid of the record, not its numeric id.
            Me.a_str_uid = l_lic_parametro.f_str_getUid()

            '--------------------------------------------------------------------------------
            'Determina si el registro es editable
            '--------------------------------------------------------------------------------
            m_bol_registroEditable = f_bol_registroEditable(Me.a_str_uid, "lic_parametro")

            ' Auxiliary table data is loaded only for records that will be shown read-only.
            If Not m_bol_registroEditable Then
                '--------------------------------------------------------------------------------
                ' Cargamos los datos de las tablas auxiliares (bsq_rel_auxiliares.vb)
                '--------------------------------------------------------------------------------
                l_lic_parametro.f_str_enlazarAuxiliares()
            End If


            txt_parametro.Text = l_lic_parametro.a_str_parametro
            txt_parametro_codigo.Text = l_lic_parametro.a_str_parametro_codigo
            txt_descripcion.Texto = l_lic_parametro.a_str_descripcion


            'UPDATE 11-09-2023
            'validamos tener el estatus en 'Editando' para poder actualizar
            If m_bol_registroEditable Then
                ' An editable record opens in Editando only if the user has the matching
                ' permission. Otherwise it is shown read-only.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editando
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editando
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.ConsultarDetalle
                End If
            Else
                ' A record that is not editable is always shown read-only, whatever the user's
                ' permissions.
                Me.a_enu_estadoFormulario = enu_estadoFormulario.ConsultarDetalle
            End If
        End If
    End Sub


    ''' <summary>
    ''' Metodo que guarda la información del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_guardarFormulario()
        Dim l_adm_rol_usuario As New lic_parametro(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""

        l_adm_rol_usuario.a_str_parametro = txt_parametro.Text
        l_adm_rol_usuario.a_str_parametro_codigo = txt_parametro_codigo.Text
        l_adm_rol_usuario.a_str_descripcion = txt_descripcion.Texto

        ' An id of 0 means a record not yet saved, which covers both a new record and a clone.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            'Nuevo registro
            l_str_resultado = l_adm_rol_usuario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            ' The insert has to come first, so that the new a_int_id exists before the
            ' intermediate rows are copied from a_int_idRegistroDuplicar.
            If l_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Clonando Then
                'Se replica el registro en los modulos intermedios
                f_str_duplicarRegistroEnIntermedias("lic_parametro", Me.a_int_idRegistroDuplicar, l_adm_rol_usuario.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("lic_parametro"), samm_web.web.f_str_licencia(True))
            End If
        Else
            'Actualizacion
            l_str_resultado = l_adm_rol_usuario.f_strActualizar(Nothing)
        End If

        ' Any non-empty result from the insert or update counts as a failure. It is raised with
        ' the errorGuardar message prepended.
        If Not l_str_resultado = "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If
        ' After an insert, a_int_id holds the new id. Storing it makes the next save an update
        ' instead of a second insert, and the controls are refreshed for the new record.
        If Not Me.a_int_idRegistroSeleccionado = l_adm_rol_usuario.a_int_id Then
            Me.a_int_idRegistroSeleccionado = l_adm_rol_usuario.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Metodo que devuleve el filtro para la busqueda
    ''' </summary>
    ''' <returns>Devuelve el filtro para la busqueda</returns>
    ''' <remarks></remarks>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' The filter starts with 1=1 so that every non-empty field can append an " and" term the
        ' same way. With all fields blank it stays 1=1 and matches every row.
        Dim p_str_filtro As String = "1=1"
        If Not txt_parametro.Text = "" Then
            ' Single quotes are doubled inside the like pattern. For example, O'K becomes
            ' [parametro] like '%O''K%'.
            p_str_filtro = p_str_filtro & " and " & "[parametro]" & " like '%" & txt_parametro.Text.Replace("'", "''") & "%'"
        End If
        If Not txt_parametro_codigo.Text = "" Then
            p_str_filtro = p_str_filtro & " and " & "[parametro_codigo]" & " like '%" & txt_parametro_codigo.Text.Replace("'", "''") & "%'"
        End If
        If Not txt_descripcion.Texto = "" Then
            p_str_filtro = p_str_filtro & " and " & "[descripcion]" & " like '%" & txt_descripcion.Texto.Replace("'", "''") & "%'"
        End If

        Return p_str_filtro
    End Function

#End Region

#Region "METODOS PRIVADOS"


    ''' <summary>
    ''' Metodo que establece los mensajes Tool Tip de Ayuda.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()
        'Parámetros
        txt_parametro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_parametro_parametro & "')"
        ' The help text goes inside a single-quoted script string, so it must not contain an
        ' unescaped single quote.
        txt_parametro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_parametro_parametro & "')"
        txt_parametro.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_parametro.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        'Parámetro
        txt_parametro_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_parametro_parametro_codigo & "')"
        txt_parametro_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_parametro_parametro_codigo & "')"
        txt_parametro_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_parametro_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        'Descripcion
        txt_descripcion.TextoBocadillo = Resources.res_campoAyuda.lic_parametro_descripcion
    End Sub

    ''' <summary>
    ''' Metodo que quita los mensajes Tool Tip de Ayuda.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are cleared. The blur and keypress handlers stay, and
        ' they only hide the bubble.
        txt_parametro.Attributes("onclick") = ""
        txt_parametro.Attributes("onfocus") = ""
        txt_parametro_codigo.Attributes("onclick") = ""
        txt_parametro_codigo.Attributes("onfocus") = ""
        txt_descripcion.TextoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Metodo que muestra los controles de busqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    ''' <summary>
    ''' Metodo que oculta los controles de busqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()

    End Sub
#End Region
End Class
End Namespace
