' An ASCX form edits one contact-position record through two text boxes, the position name and its
' code. s_enlazar loads a record by id into the boxes and chooses the form state from the record's
' editability and the user's rights. s_cambiarEstadoControles then styles the boxes for that
' state. The save button either writes the boxes through the data-layer object or, in Busqueda
' state, builds a filter string; both paths end in a grid-refresh event. The selected id and the
' form state live in the base class and are shared by all of these steps.
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Public Class controles_seg_ter_cargoContacto
    Inherits website.samm_web.formularioASCX

#Region "Declaración de variables"

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the bound record's uid. It
    ''' decides whether the form may leave Vista state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#End Region

#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Resource texts are assigned only on the first request, not on each postback.
        If Not Me.IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Nuevo, Edicion and duplicar save, Busqueda sends the filter, and Vista does nothing.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo) Or (Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion) Or (Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar) Then
            ' The save runs before the event is raised, so the grid refresh sees the stored row.
            ' If the save throws, no event is raised.
            s_guardarFormulario()
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' The filter built from the search boxes travels as the CommandArgument of the refresh
            ' event.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos"

    Public Sub s_inicializarControles()
        ' Label texts come from res_metadata keys. The validation summary header comes from
        ' res_mensajes.
        Me.lbl_cargoContacto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_cargocontacto_cargocontacto")
        Me.lbl_cargoContacto_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_cargocontacto_cargocontacto_codigo")
        Me.vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class applies its own state handling first. Edicion and duplicar get no CSS
        ' change here, so the boxes keep their previous class in those states.
        MyBase.s_cambiarEstadoControles()
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Vista) Then
            s_ocultarControlesBusqueda()
            Me.txt_cargoContacto.CssClass = "txt_formulario_blo"
            Me.txt_cargoContacto_codigo.CssClass = "txt_formulario_blo"
        End If
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda) Then
            ' Clearing on entry to Busqueda stops values from the last bound record becoming
            ' filter terms.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            Me.txt_cargoContacto.CssClass = "txt_formulario_bus"
            Me.txt_cargoContacto_codigo.CssClass = "txt_formulario_bus"
        End If

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo) Then
            s_ocultarControlesBusqueda()
            Me.txt_cargoContacto.CssClass = "txt_formulario"
            Me.txt_cargoContacto_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        Me.txt_cargoContacto.Text = ""
        Me.txt_cargoContacto_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus is set on the rendered ClientID, which is the id the browser sees.
        Me.SetFocus(Me.txt_cargoContacto.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or less leaves the boxes and the form state unchanged.
        If p_int_idRegistro > 0 Then
            Dim l_ter_cargoContacto As New capadatos.samm_datos.ter_cargoContacto(p_int_idRegistro, f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_ter_cargoContacto.f_str_getUid
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "ter_cargoContacto")
            ' f_str_enlazarAuxiliares is called only for non-editable records, and its return
            ' value is ignored.
            If Not (m_bol_registroEditable) Then
                l_ter_cargoContacto.f_str_enlazarAuxiliares()
            End If
            Me.txt_cargoContacto.Text = l_ter_cargoContacto.a_str_cargoContacto
            Me.txt_cargoContacto_codigo.Text = l_ter_cargoContacto.a_str_cargoContacto_codigo

            ' Example: an editable record with id 7 goes to Edicion when a_bln_puedeEditar is true
            ' and to Vista when it is false.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Vista
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Vista
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' The selected id is passed in, and a value of 0 means a new record.
        Dim _ter_cargoContacto As New capadatos.samm_datos.ter_cargoContacto(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim l_str_msgError As String = ""
        _ter_cargoContacto.a_str_cargoContacto = Me.txt_cargoContacto.Text
        _ter_cargoContacto.a_str_cargoContacto_codigo = Me.txt_cargoContacto_codigo.Text
        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' An insert also needs the license and the current company. An update needs only the
            ' object.
            l_str_msgError = _ter_cargoContacto.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
        Else
            l_str_msgError = _ter_cargoContacto.f_strActualizar(Nothing)
        End If
        ' Any non-empty message from the data layer becomes an exception, prefixed with
        ' res_mensajes.errorGuardar.
        If l_str_msgError <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + l_str_msgError)
        End If
        ' After an insert, the object's id replaces 0, so the next save updates this row instead
        ' of inserting a duplicate. The control state is then re-applied.
        If Me.a_int_idRegistroSeleccionado <> _ter_cargoContacto.a_int_id Then
            Me.a_int_idRegistroSeleccionado = _ter_cargoContacto.a_int_id
            s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets each condition be appended with " and". Example: name O'Neil
        ' with an empty code gives 1=1 and [cargoContacto] like '%O''Neil%'.
        Dim l_str_filtro As String = "1=1"
        If txt_cargoContacto.Text <> "" Then
            l_str_filtro += " and [cargoContacto] like '%" & Me.txt_cargoContacto.Text.Replace("'", "''") & "%'"
        End If
        If txt_cargoContacto_codigo.Text <> "" Then
            l_str_filtro += " and [cargoContacto_codigo] like '%" & Me.txt_cargoContacto_codigo.Text.Replace("'", "''") & "%'"
        End If
        Return l_str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted JavaScript argument. onclick and onfocus
        ' show the bubble, while onblur and onkeypress hide tbl_bocadillo.
        Me.txt_cargoContacto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_cargocontacto_cargocontacto") & "')"
        Me.txt_cargoContacto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_cargocontacto_cargocontacto") & "')"
        Me.txt_cargoContacto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_cargoContacto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_cargoContacto_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_cargocontacto_cargocontacto_codigo") & "')"
        Me.txt_cargoContacto_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_cargocontacto_cargocontacto_codigo") & "')"
        Me.txt_cargoContacto_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_cargoContacto_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared. The onblur and onkeypress handlers
        ' stay, and they only hide it.
        Me.txt_cargoContacto.Attributes.Item("onclick") = ""
        Me.txt_cargoContacto.Attributes.Item("onfocus") = ""

        Me.txt_cargoContacto_codigo.Attributes.Item("onclick") = ""
        Me.txt_cargoContacto_codigo.Attributes.Item("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

End Class
End Namespace
