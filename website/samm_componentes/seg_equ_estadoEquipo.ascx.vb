' An ASP.NET user control that edits one equipment-state record, made of a name, a code and an
' active flag. On the first request it sets the label texts. s_enlazar loads a record by id,
' decides from the record's uid whether it may be edited, and sets the form state.
' s_cambiarEstadoControles restyles the fields for that state. The save button either stores the
' record and raises a grid refresh, or, in search mode, builds a SQL filter and passes it as the
' event argument.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.Resources
Namespace samm_componentes
Partial Public Class controles_seg_equ_estadoEquipo
    Inherits formularioASCX
    ''' <summary>
    ''' Set by s_enlazar for the loaded record; False forces the read-only state. As a plain field
    ''' it keeps its value only for the current request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos"
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, not on postbacks.
        If Not Page.IsPostBack Then

            s_inicializarControles()


        End If


    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' s_enlazar also sets Nuevo when an existing record is opened for editing, so this branch
        ' covers both insert and update.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Copiando Then
            Me.s_guardarFormulario()

            ' Runs after s_guardarFormulario, which throws on failure, so a failed save never
            ' triggers the grid refresh.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Requires the master page to contain an UpdatePanel with the id upp_barra.
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            ' The filter string goes to the listener as the command argument.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If


    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Métodos"

    Public Sub s_inicializarControles()

        ' Label texts come from the res_metadata resource, looked up by column key.
        lbl_estadoEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
        lbl_estadoEquipo_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo_codigo")
        lbl_activo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_activo")
        ' Used as the heading of the validation summary.
        vlsFormulario.HeaderText = res_mensajes.camposObligatorios

    End Sub


    ''' <summary>
    ''' Calls the base first, then sets the CSS suffix for the state: _blo for read-only, _bus for
    ''' search, none for new or copying. Any other state keeps whatever classes were already set.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Lectura Then
            Me.s_ocultarControlesBusqueda()
            txt_estadoEquipo.CssClass = "txt_formulario_blo"
            txt_estadoEquipo_codigo.CssClass = "txt_formulario_blo"
            rbl_activo.CssClass = "rbl_blo"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            ' Clears the fields on entering search so that values left from a loaded record do not
            ' become filter criteria.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            txt_estadoEquipo.CssClass = "txt_formulario_bus"
            txt_estadoEquipo_codigo.CssClass = "txt_formulario_bus"
            rbl_activo.CssClass = "rbl_bus"

        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Copiando Then
            Me.s_ocultarControlesBusqueda()
            txt_estadoEquipo.CssClass = "txt_formulario"
            txt_estadoEquipo_codigo.CssClass = "txt_formulario"
            rbl_activo.CssClass = "rbl"

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()

        Me.txt_estadoEquipo.Text = ""
        Me.txt_estadoEquipo_codigo.Text = ""
        ' With no selection, f_str_obtenerFiltro adds no activo criterion and s_guardarFormulario
        ' keeps the stored flag.
        Me.rbl_activo.SelectedValue = Nothing

    End Sub

    Public Overrides Sub Focus()

        MyBase.Focus()
        ' Sets focus by client id so the browser focuses the name box.
        SetFocus(txt_estadoEquipo.ClientID)

    End Sub

    Public Sub s_enlazar(p_int_idRegistro As Integer)

        ' Ids of zero or less leave the form and its state untouched.
        If p_int_idRegistro > 0 Then

            Dim odat_estadoEquipo As New capadatos.samm_datos.equ_estadoEquipo(p_int_idRegistro, web.f_int_usuarioActual)

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = odat_estadoEquipo.f_str_getUid

            ' Editability is decided from the record uid and the table name.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "equ_estadoEquipo")

            If m_bol_registroEditable = False Then
                ' Auxiliary data is loaded only for records that cannot be edited.
                odat_estadoEquipo.f_str_enlazarAuxiliares()
            End If

            Me.txt_estadoEquipo.Text = odat_estadoEquipo.a_str_estadoEquipo
            Me.txt_estadoEquipo_codigo.Text = odat_estadoEquipo.a_str_estadoEquipo_codigo
            ' The flag maps to list values "1" and "0", which s_guardarFormulario turns back into
            ' a Boolean with CBool.
            If odat_estadoEquipo.a_bol_activo = True Then
                Me.rbl_activo.SelectedValue = "1"
            Else
                Me.rbl_activo.SelectedValue = "0"
            End If
            If m_bol_registroEditable = True Then
                ' The id was just set to a positive value, so the result depends on
                ' a_bln_puedeEditar. If editing is allowed the state is Nuevo, which the save
                ' button accepts; otherwise it is Lectura.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Lectura
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Lectura
            End If


        End If

    End Sub

    Public Sub s_guardarFormulario()

        ' The constructor receives the selected id, and an id of 0 marks a new record.
        Dim odat_estadoEquipo As New capadatos.samm_datos.equ_estadoEquipo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_resultado As String = ""

        odat_estadoEquipo.a_str_estadoEquipo = txt_estadoEquipo.Text
        odat_estadoEquipo.a_str_estadoEquipo_codigo = txt_estadoEquipo_codigo.Text
        If Me.rbl_activo.SelectedValue <> Nothing Then
            odat_estadoEquipo.a_bol_activo = CBool(Me.rbl_activo.SelectedValue)
        End If

        ' An empty result string means success; any other text is the error.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_resultado = odat_estadoEquipo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            If str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Copiando Then
                ' When copying, related rows in intermediate tables are duplicated from
                ' a_int_idRegistroDuplicar to the newly inserted id, and only if the insert
                ' succeeded.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("equ_estadoEquipo", Me.a_int_idRegistroDuplicar, odat_estadoEquipo.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("equ_estadoEquipo"), web.f_str_licencia(True))
            End If
        Else
            str_resultado = odat_estadoEquipo.f_strActualizar(Nothing)
        End If

        ' The error is thrown with the errorGuardar prefix, so the caller's later steps are
        ' skipped.
        If str_resultado <> "" Then
            Throw New Exception(res_mensajes.errorGuardar & str_resultado)
        ElseIf Me.a_int_idRegistroSeleccionado <> odat_estadoEquipo.a_int_id Then
            Me.a_int_idRegistroSeleccionado = odat_estadoEquipo.a_int_id
            Me.s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Starts with "1=1" so that each criterion can be appended with " and". Single quotes are
    ''' doubled. For example, the name rot'o with activo set to "1" gives: 1=1 and [estadoEquipo]
    ''' like '%rot''o%' and [activo] = 1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str As String = "1=1"


        If txt_estadoEquipo.Text <> "" Then
            str += " and [estadoEquipo] like '%" & txt_estadoEquipo.Text.Replace("'", "''") & "%'"
        End If

        If txt_estadoEquipo_codigo.Text <> "" Then
            str += " and [estadoEquipo_codigo] like '%" & txt_estadoEquipo_codigo.Text.Replace("'", "''") & "%'"
        End If

        If rbl_activo.SelectedValue <> "" Then
            ' The value is appended without quotes, which relies on the list items being "1" and
            ' "0".
            str += " and [activo] = " & rbl_activo.SelectedValue
        End If

        Return str
    End Function

#End Region

#Region "Métodos privados"
    ''' <summary>
    ''' Click and focus on each text box show the help balloon with text from res_campoAyuda, and
    ''' blur or a keypress hide tbl_bocadillo. On hover, the radio list clears document.onmousedown
    ''' so that a click inside it does not close the balloon, and it restores the handler when the
    ''' pointer leaves.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_estadoEquipo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_estadoequipo_estadoequipo") & "')"
        txt_estadoEquipo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_estadoequipo_estadoequipo") & "')"
        txt_estadoEquipo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoEquipo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_estadoEquipo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_estadoequipo_estadoequipo_codigo") & "')"
        txt_estadoEquipo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_estadoequipo_estadoequipo_codigo") & "')"
        txt_estadoEquipo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoEquipo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_activo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_estadoequipo_activo") & "')"
        rbl_activo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_estadoequipo_activo") & "')"
        rbl_activo.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_activo.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Removes only the click and focus handlers. The blur, keypress and mouse handlers stay, and
    ''' they only hide the balloon.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_estadoEquipo.Attributes.Item("onclick") = ""
        txt_estadoEquipo.Attributes.Item("onfocus") = ""

        txt_estadoEquipo_codigo.Attributes.Item("onclick") = ""
        txt_estadoEquipo_codigo.Attributes.Item("onfocus") = ""

        rbl_activo.Attributes.Item("onclick") = ""
        rbl_activo.Attributes.Item("onfocus") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region


End Class
End Namespace
