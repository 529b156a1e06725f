' User control for editing, creating and searching file type records, each with a type name and a
' code. On the first request, Page_Load fills the labels from resource files. s_enlazar loads a
' record by id, works out whether it can be edited, and sets the form state.
' s_cambiarEstadoControles then restyles the two text boxes to match that state. The save button
' has two paths: in new or duplicate state it saves through s_guardarFormulario, notifies the grid
' and refreshes the master page's upp_barra panel; in search state it sends the filter built by
' f_str_obtenerFiltro to the grid instead.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web
Imports samm_logica
Imports System.Web

Namespace samm_componentes

''' <summary>
''' Inherits formularioASCX, whose members a_enu_estadoFormulario, a_int_idRegistroSeleccionado and
''' OnActualizaGrilla hold the form state that the methods below share.
''' </summary>
Public Class controles_seg_gen_tipoArchivo
    Inherits formularioASCX

#Region "CONTROLES"

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_tipoArchivo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_tipoArchivo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_tipoArchivo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_tipoArchivo_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_tipoArchivo_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

#End Region

#Region "VARIABLES PRIVADAS"

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable. When it is False, auxiliary data is
    ''' bound and the form ends in the read state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#End Region

#Region "EVENTOS PÚBLICOS"

    ''' <summary>
    ''' Carga inicial de la página
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label texts are only assigned on the first request; ASP.NET keeps them in view state
        ' across postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' Or evaluates both comparisons. Only the new and duplicate states save; any state other
        ' than these and buscar makes the click do nothing.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevoPorDuplicar Then
            s_guardarFormulario()

            ' This is reached only if the save did not throw, so the grid is told to refresh only
            ' after a successful save.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            ' CType of a missing control gives Nothing, so the Update call needs upp_barra to
            ' exist on the master page.
            Dim upp_barra As UpdatePanel = CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel)
            upp_barra.Update()
        Else
            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
                ' In search state nothing is saved; the WHERE-style filter text travels as the
                ' command argument.
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Adds or removes the help balloon handlers on both text boxes.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "MÉTODOS PÚBLICOS"

    ''' <summary>
    ''' Inicializa controles del formulario
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_tipoArchivo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_tipoarchivo_tipoarchivo")
        lbl_tipoArchivo_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_tipoarchivo_tipoarchivo_codigo")
        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
    End Sub

    ''' <summary>
    ''' Muestra u oculta controles de acuerdo con el estado del formulario
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' The three state checks are independent, so a state outside leido, buscar, nuevo and
        ' nuevoPorDuplicar gets only the base class changes.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.leido Then
            s_ocultarControlesBusqueda()

            txt_tipoArchivo.CssClass = "txt_formulario_blo"
            txt_tipoArchivo_codigo.CssClass = "txt_formulario_blo"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' Clears both fields first so that values left from a loaded record do not turn into
            ' filter terms.
            s_limpiarControles()

            s_mostrarControlesBusqueda()

            txt_tipoArchivo.CssClass = "txt_formulario_bus"
            txt_tipoArchivo_codigo.CssClass = "txt_formulario_bus"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevoPorDuplicar Then
            s_ocultarControlesBusqueda()

            txt_tipoArchivo.CssClass = "txt_formulario"
            txt_tipoArchivo_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    ''' <summary>
    ''' Limpia los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_tipoArchivo.Text = ""
        txt_tipoArchivo_codigo.Text = ""
    End Sub

    ''' <summary>
    ''' Enfocar el primer control del formulario
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        ' Uses ClientID so focus goes to the rendered type box on the client.
        SetFocus(txt_tipoArchivo.ClientID)
    End Sub

    ''' <summary>
    ''' Consulta el <see cref="capadatos.samm_datos.gen_tipoArchivo">registro</see> según Id suministrado
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or less leaves the fields and the state unchanged.
        If p_int_idRegistro > 0 Then
            Dim tip As New capadatos.samm_datos.gen_tipoArchivo(p_int_idRegistro, f_int_usuarioActual)

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid is read so that editability can be checked by uid and table name.
            Me.a_str_uid = tip.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_tipoArchivo")

            If Not m_bol_registroEditable Then
                ' Auxiliary data is bound only for records that cannot be edited.
                tip.f_str_enlazarAuxiliares()
            End If

            txt_tipoArchivo.Text = tip.a_str_tipoArchivo
            txt_tipoArchivo_codigo.Text = tip.a_str_tipoArchivo_codigo

            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                    Exit Sub
                End If

                ' An editable record with edit permission opens in the nuevo state so it can be
                ' changed and saved. Otherwise it falls through to leido.
                If Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                    Exit Sub
                End If

                Me.a_enu_estadoFormulario = enu_estadoFormulario.leido
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.leido
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guarda el <see cref="capadatos.samm_datos.gen_tipoArchivo">registro</see> según Id suministrado
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' An id of 0 makes the object a new record. The same id later decides between insert and
        ' update.
        Dim tip As New capadatos.samm_datos.gen_tipoArchivo(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim str_error As String = ""

        tip.a_str_tipoArchivo = txt_tipoArchivo.Text
        tip.a_str_tipoArchivo_codigo = txt_tipoArchivo_codigo.Text

        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' The insert uses the licence and the current company. An empty return string means
            ' success.
            str_error = tip.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

            ' Only after a successful insert in the duplicate state, the intermediate-table rows
            ' of a_int_idRegistroDuplicar are copied to the new record's id.
            If str_error = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevoPorDuplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_tipoArchivo", Me.a_int_idRegistroDuplicar, tip.a_int_id, _
                            f_int_usuarioActual, f_str_empresaActual("gen_tipoArchivo"), f_str_licencia(True))
            End If
        Else
            str_error = tip.f_strActualizar(Nothing)
        End If

        ' A non-empty error becomes an exception with the localized save-error prefix. The caller
        ' then skips the grid notification and the panel update.
        If str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If

        ' After an insert, tip.a_int_id differs from the selected id of 0. For example, if the
        ' insert gives 15, the control adopts 15 and restyles itself, so the next click calls
        ' f_strActualizar.
        If Me.a_int_idRegistroSeleccionado <> tip.a_int_id Then
            Me.a_int_idRegistroSeleccionado = tip.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String

        ' Starting from 1=1 lets each term be appended with " and" whether or not an earlier term
        ' exists. For example, type PDF's with an empty code gives 1=1 and [tipoArchivo] like
        ' '%PDF''s%', because single quotes are doubled.
        str_filtro = "1=1"
        If txt_tipoArchivo.Text <> "" Then
            str_filtro &= " and [tipoArchivo] like '%" & txt_tipoArchivo.Text.Replace("'", "''") & "%'"
        End If
        If txt_tipoArchivo_codigo.Text <> "" Then
            str_filtro &= " and [tipoArchivo_codigo] like '%" & txt_tipoArchivo_codigo.Text.Replace("'", "''") & "%'"
        End If

        Return str_filtro
    End Function

#End Region

#Region "METODOS PRIVADOS"

    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted JavaScript string argument to
        ' s_mostrarBocadillo.
        txt_tipoArchivo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tipoarchivo_tipoarchivo & "')"
        txt_tipoArchivo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tipoarchivo_tipoarchivo & "')"
        ' Leaving the field or typing in it hides the balloon table tbl_bocadillo.
        txt_tipoArchivo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoArchivo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_tipoArchivo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tipoarchivo_tipoarchivo_codigo & "')"
        txt_tipoArchivo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tipoarchivo_tipoarchivo_codigo & "')"
        txt_tipoArchivo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoArchivo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    ''' <summary>
    ''' Elimina la propiedad ToolTip de los campos
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the balloon are cleared; the onblur and onkeypress handlers
        ' that hide it stay attached.
        txt_tipoArchivo.Attributes("onclick") = ""
        txt_tipoArchivo.Attributes("onfocus") = ""

        txt_tipoArchivo_codigo.Attributes("onclick") = ""
        txt_tipoArchivo_codigo.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Muestra los controles del panel de búsquedas.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Oculta los controles del panel de búsquedas.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

End Class
End Namespace
