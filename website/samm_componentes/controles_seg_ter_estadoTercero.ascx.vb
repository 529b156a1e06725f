' Edit, search and read-only display form for a single ter_estadoTercero record, run as a user
' control whose behaviour is driven by the inherited a_enu_estadoFormulario state. s_enlazar loads
' a record by id, fills the fields and picks the state from editability and permissions.
' s_cambiarEstadoControles then restyles the fields for that state. The save button either inserts
' or updates through the business object, or in Buscar state builds a SQL filter string. Either
' way it raises OnActualizaGrilla so the host grid can reload. A checkbox toggles client-side help
' bubbles on the fields.
Imports System.Data.Common
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.Resources
Imports website.samm_web.web

Imports AjaxControlToolkit

Namespace samm_componentes
Partial Class controles_seg_ter_estadoTercero
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable; when False the record is forced
    ''' into Consultar whatever the permissions. As a plain field it holds its value only for the
    ''' current request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels are filled only on the first request, not on every postback.
        If Not IsPostBack Then
            Me.s_inicializarControles()
        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Ingresar covers both new records and edits, because s_enlazar also sets Ingresar for
        ' editable existing records. Consultar and any other state do nothing here.
        If a_enu_estadoFormulario = enu_estadoFormulario.Ingresar Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            ' guardar los datos
            Me.s_guardarFormulario()
            ' Runs only after s_guardarFormulario returns normally; if saving throws, neither the
            ' grid notification nor the panel refresh happens.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' Requires the master page to contain an UpdatePanel named upp_barra, otherwise Update
            ' is called on Nothing.
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' filtrar la grilla
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub


    ''' <summary>
    ''' Attaches or clears the client handlers that show the help bubble for each field.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos"

    Public Sub s_inicializarControles()
        lbl_estadoTercero.Text = Resources.res_metadata.ter_estadotercero_estadotercero
        lbl_estadoTercero_codigo.Text = Resources.res_metadata.ter_estadotercero_estadotercero_codigo
        lbl_activo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_estadotercero_activo")

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' Base logic runs first, then each branch sets per-state CSS classes: _blo for Consultar,
        ' _bus for Buscar, plain names for Ingresar and Duplicar.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            Me.s_ocultarControlesBusqueda()

            txt_estadoTercero.CssClass = "txt_formulario_blo"
            txt_estadoTercero_codigo.CssClass = "txt_formulario_blo"
            rbl_activo.CssClass = "rbl_blo"
        End If

        ' buscar
        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Fields are cleared so a search starts empty rather than from the last loaded record.
            s_limpiarControles()
            Me.s_mostrarControlesBusqueda()

            txt_estadoTercero.CssClass = "txt_formulario_bus"
            txt_estadoTercero_codigo.CssClass = "txt_formulario_bus"
            rbl_activo.CssClass = "rbl_bus"
        End If

        'ingresar o editar
        If a_enu_estadoFormulario = enu_estadoFormulario.Ingresar Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            Me.s_ocultarControlesBusqueda()

            txt_estadoTercero.CssClass = "txt_formulario"
            txt_estadoTercero_codigo.CssClass = "txt_formulario"
            rbl_activo.CssClass = "rbl"

            ' Defaults Activo to "1" only for a new record with no choice made. For example, after
            ' s_limpiarControles clears the list, entering Ingresar with id 0 preselects "1",
            ' while a loaded record keeps its own value.
            If Me.a_int_idRegistroSeleccionado = 0 AndAlso rbl_activo.SelectedValue = "" Then
                rbl_activo.SelectedValue = "1"
            End If

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_estadoTercero.Text = ""
        txt_estadoTercero_codigo.Text = ""
        ' Clearing the selection makes SelectedValue read as "", so f_str_obtenerFiltro adds no
        ' activo condition.
        rbl_activo.SelectedValue = Nothing

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()

        Me.SetFocus(txt_estadoTercero.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of 0 or less leave the fields and the form state untouched.
        If p_int_idRegistro > 0 Then
            Dim l_estadoTercero As New ter_estadoTercero(p_int_idRegistro, f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_estadoTercero.f_str_getUid
            ' Editability is decided from the record's uid together with the table name.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "ter_estadoTercero")
            If Not m_bol_registroEditable Then
                l_estadoTercero.f_str_enlazarAuxiliares()
            End If
            txt_estadoTercero.Text = l_estadoTercero.a_str_estadoTercero
            txt_estadoTercero_codigo.Text = l_estadoTercero.a_str_estadoTercero_codigo
            ' Maps the Boolean to the radio values "1" and "0", the same encoding that
            ' s_guardarFormulario and f_str_obtenerFiltro read back.
            rbl_activo.SelectedValue = IIf(l_estadoTercero.a_bol_activo, "1", "0")

            If m_bol_registroEditable Then

                ' Since the id was just set to a value above 0, editing permission decides the
                ' outcome: Ingresar if a_bln_puedeEditar, otherwise Consultar.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Ingresar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Ingresar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If

            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            End If

        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 means a new record, which is inserted below; any other id is updated.
        Dim l_estadoTercero As New ter_estadoTercero(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        Dim l_str_Error As String = ""
        With l_estadoTercero
            .a_str_estadoTercero = txt_estadoTercero.Text
            .a_str_estadoTercero_codigo = txt_estadoTercero_codigo.Text
            .a_bol_activo = (rbl_activo.SelectedValue = "1")

            If a_int_idRegistroSeleccionado = 0 Then
                l_str_Error = .f_strInsertar(f_str_licencia(True), f_str_empresaActual)
                ' Related rows are copied from a_int_idRegistroDuplicar to the new id only when
                ' the insert reported no error.
                If l_str_Error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                    Aplicacion.f_str_duplicarRegistroEnIntermedias("ter_estadoTercero", a_int_idRegistroDuplicar, l_estadoTercero.a_int_id, f_int_usuarioActual, f_str_empresaActual("ter_estadoTercero"), f_str_licencia(True))
                End If
            Else
                l_str_Error = .f_strActualizar()
            End If
        End With

        If l_str_Error <> "" Then
            ' The returned error text is appended to the generic save message, and the exception
            ' propagates to imbGuardar_Click.
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_Error)
        Else
            ' After an insert the object carries the new id. Storing it makes the next save an
            ' update, e.g. 0 before and 37 after gives a_int_idRegistroSeleccionado = 37, and the
            ' control states are then reapplied.
            If a_int_idRegistroSeleccionado <> l_estadoTercero.a_int_id Then
                a_int_idRegistroSeleccionado = l_estadoTercero.a_int_id
                s_cambiarEstadoControles()
            End If

        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String

        ' Starting with "1=1" lets every condition be appended with " and "; with all fields empty
        ' the filter is just "1=1".
        l_str_filtro = "1=1"

        If txt_estadoTercero.Text <> "" Then
            ' Single quotes are doubled so the text stays inside the SQL literal, e.g. a'b becomes
            ' like '%a''b%'.
            l_str_filtro += " and [estadoTercero] like '%" & txt_estadoTercero.Text.Replace("'", "''") & "%'"
        End If

        If txt_estadoTercero_codigo.Text <> "" Then
            l_str_filtro += " and [estadoTercero_codigo] like '%" & txt_estadoTercero_codigo.Text.Replace("'", "''") & "%'"
        End If

        If rbl_activo.SelectedValue <> "" Then
            ' Appended unquoted as the radio value; e.g. text x with Activo 1 gives "1=1 and
            ' [estadoTercero] like '%x%' and [activo] = 1".
            l_str_filtro += " and [activo] = " & rbl_activo.SelectedValue
        End If

        Return l_str_filtro
    End Function


    Private Sub establecerToolTipAyuda()
        ' The help text is embedded as a single-quoted JavaScript string argument.
        txt_estadoTercero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero & "')"
        txt_estadoTercero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero & "')"
        ' Blurring the field or typing in it hides the bubble again.
        txt_estadoTercero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoTercero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_estadoTercero_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero_codigo & "')"
        txt_estadoTercero_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero_codigo & "')"
        txt_estadoTercero_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoTercero_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_activo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_estadotercero_activo") & "')"
        rbl_activo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_estadotercero_activo") & "')"
        ' While the pointer is over the radio list, the document mousedown handler is removed so a
        ' click on an option does not hide the bubble; mouseout restores ocultar_bocadillo.
        rbl_activo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_activo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared, so the onblur and onkeypress hiding
        ' handlers stay attached.
        txt_estadoTercero.Attributes("onclick") = ""
        txt_estadoTercero.Attributes("onfocus") = ""

        txt_estadoTercero_codigo.Attributes("onclick") = ""
        txt_estadoTercero_codigo.Attributes("onfocus") = ""

        rbl_activo.Attributes("onclick") = ""
        rbl_activo.Attributes("onfocus") = ""
        rbl_activo.Attributes("onmouseover") = ""
        rbl_activo.Attributes("onmouseout") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

End Class
End Namespace
