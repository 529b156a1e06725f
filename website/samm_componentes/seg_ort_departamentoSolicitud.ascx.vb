' Lets a user view, create, duplicate, edit and search request-department records through two text
' boxes and a yes/no radio list. On the first request the labels are filled; s_enlazar loads a
' record by id, fills the fields and sets the form state from the record's editability and the
' user's permissions; s_cambiarEstadoControles restyles the fields for that state. The save button
' either writes the record through s_guardarFormulario and asks the host to reload its grid, or,
' in search mode, sends the host a SQL-style filter built by f_str_obtenerFiltro. All of these
' share the base-class form state and selected record id.
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_ort_departamentoSolicitud
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar from the application's editability check on the record's uid; it
    ''' decides whether auxiliary data is bound and whether the form may enter an editing state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Metodos Controles"

#Region "Page"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels and the validation header are filled only on the first request, not on postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, _
                               ByVal e As System.Web.UI.ImageClickEventArgs) _
    Handles imbGuardar.Click

        ' Creating and duplicating both mean saving. An existing editable record is also put in
        ' creandoRegistro by s_enlazar, so edits are saved through this branch too. In any other
        ' state the click does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creandoRegistro _
        Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicandoRegistro Then

            s_guardarFormulario()
            ' Runs only if s_guardarFormulario did not throw; the "guardarRegistro" command with
            ' an empty argument tells the host to reload its grid.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' Refreshes the master page's "upp_barra" update panel in the partial postback;
            ' DirectCast throws if that control is missing or is not an UpdatePanel.
            DirectCast(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()

        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscandoRegistro Then
            ' In search mode nothing is saved; the filter string from the fields travels as the
            ' command argument.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If

    End Sub

#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' OnCheckedChanged del  check chb_ayudaCampo
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        ' Adds or removes the client-side help bubbles on the three fields.
        If (Me.chb_ayudaCampo.Checked) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "Metodos"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Inicializar los controles del formulario
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub s_inicializarControles()

        ' Label texts come from the metadata resources, so they follow the resource culture.
        Me.lbl_departamentoSolicitud.Text = Resources.res_metadata.ort_departamentosolicitud_departamentosolicitud
        Me.lbl_departamentoSolicitud_codigo.Text = Resources.res_metadata.ort_departamentosolicitud_departamentosolicitud_codigo
        Me.lbl_recibeSolicitudes.Text = Resources.res_metadata.ort_departamentosolicitud_recibesolicitudes
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Este metodo cambia la apariencia de los controles del
    ''' formulario segun el estado del mismo
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base behaviour runs first. Each of the three blocks below matches one state, and
        ' only CSS classes and the clearing of fields change. Any other state keeps the classes
        ' already set.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.verRegistro Then

            Call s_ocultarControlesBusqueda()

            Me.txt_departamentoSolicitud.CssClass = "txt_formulario_blo"
            Me.txt_departamentoSolicitud_codigo.CssClass = "txt_formulario_blo"
            Me.rbl_recibeSolicitudes.CssClass = "rbl_blo"

        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscandoRegistro Then

            ' Clearing before search mode means the filter starts from empty inputs rather than
            ' from the record shown before.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()

            Me.txt_departamentoSolicitud.CssClass = "txt_formulario_bus"
            Me.txt_departamentoSolicitud_codigo.CssClass = "txt_formulario_bus"
            Me.rbl_recibeSolicitudes.CssClass = "rbl_bus"

        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creandoRegistro _
        Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicandoRegistro Then

            Call s_ocultarControlesBusqueda()

            ' Plain classes mark the fields as editable in create, duplicate and edit.
            Me.txt_departamentoSolicitud.CssClass = "txt_formulario"
            Me.txt_departamentoSolicitud_codigo.CssClass = "txt_formulario"
            Me.rbl_recibeSolicitudes.CssClass = "rbl"

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Limpiar los controles del formulario
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub s_limpiarControles()

        Me.txt_departamentoSolicitud.Text = ""
        Me.txt_departamentoSolicitud_codigo.Text = ""
        ' Setting SelectedValue to Nothing clears the selection. The filter then skips
        ' recibeSolicitudes, and saving leaves the flag as the data object holds it.
        Me.rbl_recibeSolicitudes.SelectedValue = Nothing

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Estable el foco del control
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the department name box by its client id after the base call.
        SetFocus(Me.txt_departamentoSolicitud.ClientID)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Enlazar los datos del registro al formulario
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' An id of zero or less does nothing: fields, state and the editable flag keep their
        ' previous values.
        If p_int_idRegistro > 0 Then '-- Si existe
            Dim l_ort_departamentoSolicitud As New capadatos.samm_datos.ort_departamentoSolicitud(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_ort_departamentoSolicitud.f_str_getUid
            ' Editability is checked by the record's uid and the table name
            ' "ort_departamentoSolicitud".
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "ort_departamentoSolicitud")

            If Not m_bol_registroEditable Then
                ' Auxiliary data is bound only for records that cannot be edited.
                Call l_ort_departamentoSolicitud.f_str_enlazarAuxiliares()
            End If


            txt_departamentoSolicitud.Text = l_ort_departamentoSolicitud.a_str_departamentoSolicitud

            txt_departamentoSolicitud_codigo.Text = l_ort_departamentoSolicitud.a_str_departamentoSolicitud_codigo


            ' The boolean becomes "1" or "0", the same values that f_str_obtenerFiltro writes
            ' unquoted into the filter and that s_guardarFormulario converts back.
            If l_ort_departamentoSolicitud.a_bol_recibeSolicitudes Then
                rbl_recibeSolicitudes.SelectedValue = "1"
            Else
                rbl_recibeSolicitudes.SelectedValue = "0"
            End If



            If m_bol_registroEditable Then

                ' An editable record with edit permission goes to creandoRegistro, which the save
                ' button treats as a save. Without that permission, or when the record is not
                ' editable, the form is view-only.
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creandoRegistro
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creandoRegistro
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.verRegistro
                End If

            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.verRegistro
            End If

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Guardar/Actualizar un registro en la base de datos con los valores del
    '''     formulario
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub s_guardarFormulario()

        ' An id of 0 gives a new data object. A nonzero id loads the stored record, so only the
        ' three fields below are overwritten before the update.
        Dim l_ort_departamentoSolicitud As New capadatos.samm_datos.ort_departamentoSolicitud(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_errores As String = ""

        l_ort_departamentoSolicitud.a_str_departamentoSolicitud = txt_departamentoSolicitud.Text

        l_ort_departamentoSolicitud.a_str_departamentoSolicitud_codigo = txt_departamentoSolicitud_codigo.Text


        ' With no selection the flag is not assigned. Otherwise the VB conversion turns "1" into
        ' True and "0" into False.
        If rbl_recibeSolicitudes.SelectedValue <> Nothing Then
            l_ort_departamentoSolicitud.a_bol_recibeSolicitudes = CType(rbl_recibeSolicitudes.SelectedValue, Boolean)
        End If

        ' Insert and update both return error text, and an empty string means success.
        If a_int_idRegistroSeleccionado = 0 Then 'Es insert
            l_errores = l_ort_departamentoSolicitud.f_strInsertar(samm_web.web.f_str_licencia(True), _
                                                                  samm_web.web.f_str_empresaActual, Nothing)
            ' Only after a successful duplicate insert are the intermediate-table rows of the
            ' source record (a_int_idRegistroDuplicar) copied to the new id.
            If l_errores = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicandoRegistro Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("ort_departamentoSolicitud", a_int_idRegistroDuplicar, l_ort_departamentoSolicitud.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("ort_departamentoSolicitud"), samm_web.web.f_str_licencia(True))
            End If
        Else
            l_errores = l_ort_departamentoSolicitud.f_strActualizar(Nothing)
        End If

        If l_errores <> "" Then
            ' Any error text throws with the resource prefix, so imbGuardar_Click stops before the
            ' grid and panel refresh.
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_errores)
        End If

        ' After an insert the new id differs from 0. For example, with a new id of 57 the selected
        ' id goes from 0 to 57, so later saves update record 57 instead of inserting again.
        ' Updates keep the same id and skip this.
        If Me.a_int_idRegistroSeleccionado <> l_ort_departamentoSolicitud.a_int_id Then
            Me.a_int_idRegistroSeleccionado = l_ort_departamentoSolicitud.a_int_id
            Call s_cambiarEstadoControles()
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Construir filtro a aplicar en al busqueda-resultado
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function f_str_obtenerFiltro() As String

        ' "1=1" lets every condition be appended as " and ...". With all fields empty the filter
        ' is just "1=1".
        Dim l_str_filtro As String = "1=1"

        If txt_departamentoSolicitud.Text <> "" Then
            ' Single quotes are doubled for the SQL literal, and the text matches anywhere. For
            ' example, O'Neil gives [departamentoSolicitud] like '%O''Neil%'.
            l_str_filtro += " and [departamentoSolicitud] like '%" & Replace(txt_departamentoSolicitud.Text, "'", "''") & "%'"
        End If

        If txt_departamentoSolicitud_codigo.Text <> "" Then
            l_str_filtro += " and [departamentoSolicitud_codigo] like '%" & Replace(txt_departamentoSolicitud_codigo.Text, "'", "''") & "%'"
        End If

        If rbl_recibeSolicitudes.SelectedValue <> "" Then
            ' The selected value is appended unquoted. "1" gives " and [recibeSolicitudes] = 1".
            l_str_filtro += " and [recibeSolicitudes] = " & rbl_recibeSolicitudes.SelectedValue
        End If

        Return l_str_filtro

    End Function

#End Region

#Region "Metodos de Ayuda"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Metodo que establece los tooltip de ayuda para los
    ''' controles
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub establecerToolTipAyuda()

        '//Departamento de solicitud
        Me.txt_departamentoSolicitud.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud + "')"
        ' Click and focus show the bubble with the field's help text, which is placed inside
        ' single quotes in the script. Blur and keypress hide the "tbl_bocadillo" table.
        Me.txt_departamentoSolicitud.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud + "')"
        Me.txt_departamentoSolicitud.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_departamentoSolicitud.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        '//Codigo departamento de solicitud
        Me.txt_departamentoSolicitud_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud_codigo + "')"
        Me.txt_departamentoSolicitud_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_departamentosolicitud_departamentosolicitud_codigo + "')"
        Me.txt_departamentoSolicitud_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_departamentoSolicitud_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        '//Recibe solicitudes por el departamento
        Me.rbl_recibeSolicitudes.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_departamentosolicitud_recibesolicitudes + "')"
        Me.rbl_recibeSolicitudes.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_departamentosolicitud_recibesolicitudes + "')"
        ' While the pointer is over the radio list, document.onmousedown is cleared; on leaving it
        ' is set back to ocultar_bocadillo.
        Me.rbl_recibeSolicitudes.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_recibeSolicitudes.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Metodo que quita los tooltip de ayuda para los
    ''' controles
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub quitarToolTipAyuda()

        '//Departamento de solicitud
        Me.txt_departamentoSolicitud.Attributes("onclick") = ""
        ' Only the click and focus handlers are cleared. The blur, keypress and mouse handlers set
        ' by establecerToolTipAyuda stay in place.
        Me.txt_departamentoSolicitud.Attributes("onfocus") = ""

        '//Codigo departamento de solicitud
        Me.txt_departamentoSolicitud_codigo.Attributes("onclick") = ""
        Me.txt_departamentoSolicitud_codigo.Attributes("onfocus") = ""

        '//Recibe solicitudes por el departamento
        Me.rbl_recibeSolicitudes.Attributes("onclick") = ""
        Me.rbl_recibeSolicitudes.Attributes("onfocus") = ""

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''  Mostrar los objetos de tipo busqueda de este control
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''  Ocultar los objetos de tipo busqueda de este control
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region

End Class
End Namespace
