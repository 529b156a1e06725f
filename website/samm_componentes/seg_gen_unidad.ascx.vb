' Edits one gen_unidad record through two text boxes and also serves as its search form, with the
' inherited form state choosing which role the save button plays. s_enlazar loads a record by id,
' fills the boxes and sets the state to adicionar or ver from the editable check and the user's
' permissions. Clicking save in adicionar or duplicar runs s_guardarFormulario and tells the host
' grid to refresh; in buscar it sends f_str_obtenerFiltro's filter to the grid instead. The
' inherited selected id is shared by these steps: zero means the next save inserts, any other
' value means it updates that record.
Imports System.Web.UI

Imports System.Web.UI.WebControls


Namespace samm_componentes
Partial Class controles_seg_gen_unidad
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar from the loaded record's uid; when False the auxiliaries are bound and
    ''' the form is forced into view state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' carga la pagina
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captions are assigned only on the first request, not on postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGuardar.Click

        ' States other than adicionar, duplicar and buscar, such as ver, make the click do
        ' nothing.
        Select Case a_enu_estadoFormulario

            Case samm_logica.enu_estadoFormulario.adicionar, samm_logica.enu_estadoFormulario.duplicar

                s_guardarFormulario()

                ' Reached only if s_guardarFormulario did not throw, so a failed save neither
                ' notifies the grid nor refreshes the bar.
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

                ' The master page must hold an UpdatePanel with the id upp_barra, or FindControl
                ' returns Nothing and Update fails.
                CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()


            Case samm_logica.enu_estadoFormulario.buscar

                ' The filter text travels to the grid as the command argument of the
                ' ActualizaGrilla command.
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End Select


    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged

        ' Toggles help by rewriting the client-side event attributes of both text boxes.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

    Public Sub s_inicializarControles()
        lbl_unidad.Text = Resources.res_metadata.gen_unidad_unidad
        lbl_unidad_codigo.Text = Resources.res_metadata.gen_unidad_unidad_codigo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()

        ' Base state handling runs first; each branch below then sets the CSS class for the state:
        ' read-only in ver, search style in buscar, editable in adicionar or duplicar.
        MyBase.s_cambiarEstadoControles()

        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.ver) Then
            Me.s_ocultarControlesBusqueda()
            Me.txt_unidad.CssClass = "txt_formulario_blo"
            Me.txt_unidad_codigo.CssClass = "txt_formulario_blo"
        End If

        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar) Then
            ' Entering search clears the boxes so old record values do not become filter terms.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.txt_unidad.CssClass = "txt_formulario_bus"
            Me.txt_unidad_codigo.CssClass = "txt_formulario_bus"
        End If

        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionar Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar) Then
            Me.s_ocultarControlesBusqueda()
            Me.txt_unidad.CssClass = "txt_formulario"
            Me.txt_unidad_codigo.CssClass = "txt_formulario"
        End If

    End Sub
    
    Public Overrides Sub s_limpiarControles()
        Me.txt_unidad.Text = ""
        Me.txt_unidad_codigo.Text = ""
        
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_unidad.ClientID)
    End Sub
    
    ''' <summary>
    ''' An id of zero or less leaves the boxes, the selected id and the state unchanged.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        Dim obj_unidad As capadatos.samm_datos.gen_unidad

        If p_int_idRegistro > 0 Then

            obj_unidad = New capadatos.samm_datos.gen_unidad(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = obj_unidad.f_str_getUid()

            ' The uid and the table name decide whether the record may be edited.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_unidad")

            If Not m_bol_registroEditable Then
                obj_unidad.f_str_enlazarAuxiliares()
            End If

            Me.txt_unidad.Text = obj_unidad.a_str_unidad
            Me.txt_unidad_codigo.Text = obj_unidad.a_str_unidad_codigo
            

            ' An existing record the user may edit also gets adicionar, which routes the save
            ' button to s_guardarFormulario, and that method updates because the selected id is
            ' non-zero.
            If m_bol_registroEditable Then

                If a_int_idRegistroSeleccionado = 0 AndAlso
                    a_bln_puedeCrear Then
                    'Puede crear
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionar

                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso
                    a_bln_puedeEditar Then
                    'puede actualizar
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionar

                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.ver

                End If

            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.ver

            End If

        End If

    End Sub
    
    ''' <summary>
    ''' Loads the data object by the selected id, copies both boxes into it, then inserts when the
    ''' id is 0 and updates otherwise.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim obj_unidad As capadatos.samm_datos.gen_unidad
        obj_unidad = New capadatos.samm_datos.gen_unidad(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

        Dim l_str_error As String = ""

        obj_unidad.a_str_unidad = Me.txt_unidad.Text
        obj_unidad.a_str_unidad_codigo = Me.txt_unidad_codigo.Text
        

        If a_int_idRegistroSeleccionado = 0 Then

            'Es creación
            l_str_error = obj_unidad.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            ' Duplication copies intermediate-table rows from a_int_idRegistroDuplicar to the new
            ' id, and only after the insert returned no error.
            If l_str_error = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_unidad", Me.a_int_idRegistroDuplicar, obj_unidad.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("gen_unidad"), samm_web.web.f_str_licencia(True))
            End If

        Else
            l_str_error = obj_unidad.f_strActualizar(Nothing)
        End If

        ' Any non-empty error string is raised as an exception prefixed with the resource message.
        If l_str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_error)
        Else

            ' After an insert the object's new id differs from 0, so it is stored and the control
            ' states are refreshed; later saves then update this record.
            If Not Me.a_int_idRegistroSeleccionado = obj_unidad.a_int_id Then

                Me.a_int_idRegistroSeleccionado = obj_unidad.a_int_id

                s_cambiarEstadoControles()

            End If

        End If

    End Sub


    ''' <summary>
    ''' Returns a WHERE-style condition with a LIKE term for each non-empty box, quotes doubled; for
    ''' example unidad O'Neil with an empty code gives 1=1 and [unidad] like '%O''Neil%', and two
    ''' empty boxes give just 1=1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim str_filtro As String = "1=1"

        If txt_unidad.Text <> "" Then
            str_filtro = str_filtro & " and [unidad] like '%" & Replace(txt_unidad.Text, "'", "''") & "%'"
        End If

        If txt_unidad_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [unidad_codigo] like '%" & Replace(txt_unidad_codigo.Text, "'", "''") & "%'"
        End If
        
        Return str_filtro

    End Function

    Private Sub establecerToolTipAyuda()

        ' The help text is placed inside a single-quoted JavaScript argument.
        Me.txt_unidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_unidad_unidad & "')"
        Me.txt_unidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_unidad_unidad & "')"
        ' Blur and key press hide the help bubble.
        Me.txt_unidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_unidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_unidad_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_unidad_unidad_codigo & "')"
        Me.txt_unidad_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_unidad_unidad_codigo & "')"
        Me.txt_unidad_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_unidad_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    Private Sub quitarToolTipAyuda()

        ' Only onclick and onfocus are cleared; the onblur and onkeypress handlers stay attached.
        Me.txt_unidad.Attributes("onclick") = ""
        Me.txt_unidad.Attributes("onfocus") = ""

        Me.txt_unidad_codigo.Attributes("onclick") = ""
        Me.txt_unidad_codigo.Attributes("onfocus") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

End Class
End Namespace
