' Drives a form for one contract-type record with two text fields, a name and a code, on top of
' the formularioASCX base class. The base class holds the shared state: the form mode
' (a_enu_estadoFormulario), the selected record id and the create/edit permissions. s_enlazar
' loads a record and chooses the mode. s_cambiarEstadoControles restyles the fields for that mode.
' The image button then either saves through s_guardarFormulario or raises a grid refresh with the
' SQL filter built by f_str_obtenerFiltro. A checkbox switches client-side help balloons on the
' two text boxes on or off.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Public Class controles_seg_cnt_tipoContrato
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_tipoContrato As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_tipoContrato As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_tipoContrato As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_tipoContrato_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_tipoContrato_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set only by s_enlazar from Aplicacion.f_bol_registroEditable. Inside s_enlazar it decides
    ''' whether auxiliary data is bound and whether the form may enter Editar mode.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captions are assigned only on the first request, not again on postbacks.
        If Not IsPostBack Then
            Call s_inicializarControles()
        End If
    End Sub
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Editar and Duplicar both save, and Buscar only refreshes the grid. Any other mode, such
        ' as Eliminar, makes the button do nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            ' If saving throws, the grid notification and the panel update below are skipped.
            Call Me.s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Forces the master page's upp_barra UpdatePanel to re-render. If the master has no
            ' control with that id, FindControl yields Nothing and the Update call fails.
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            'establecemos el filtro de búsqueda
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            Call Me.establecerToolTipAyuda()
        Else
            Call Me.quitarToolTipAyuda()
        End If
    End Sub
    ''' <summary>
    ''' Public so the host page can also call it. It fills the label captions and the validation
    ''' summary header from resources.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.lbl_tipoContrato.Text = Resources.res_metadata.cnt_tipocontrato_tipocontrato
        Me.lbl_tipoContrato_codigo.Text = Resources.res_metadata.cnt_tipocontrato_tipocontrato_codigo
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base behaviour runs first, then the per-mode field styling. A mode that matches none
        ' of the three checks leaves the CSS classes unchanged.
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Eliminar Then
            Call Me.s_ocultarControlesBusqueda()
            Me.txt_tipoContrato.CssClass = "txt_formulario_blo"
            Me.txt_tipoContrato_codigo.CssClass = "txt_formulario_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Clears the fields before entering Buscar, so a search starts with no criteria.
            Call Me.s_limpiarControles()
            Call Me.s_mostrarControlesBusqueda()
            Me.txt_tipoContrato.CssClass = "txt_formulario_bus"
            Me.txt_tipoContrato_codigo.CssClass = "txt_formulario_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar Or _
            Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            Call Me.s_ocultarControlesBusqueda()
            Me.txt_tipoContrato.CssClass = "txt_formulario"
            Me.txt_tipoContrato_codigo.CssClass = "txt_formulario"
        End If
    End Sub
    Public Overrides Sub s_limpiarControles()
        Me.txt_tipoContrato.Text = ""
        Me.txt_tipoContrato_codigo.Text = ""
    End Sub
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Moves focus to the name box by its client id, after the base Focus has run.
        Me.SetFocus(Me.txt_tipoContrato.ClientID)
    End Sub
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less do nothing, so the previous record, mode and field contents stay as
        ' they were.
        If p_int_idRegistro > 0 Then
            Dim objDatos As New cnt_tipoContrato(p_int_idRegistro, web.f_int_usuarioActual)
            ' The selected id becomes the positive id passed in. The mode choice below therefore
            ' gives Editar only when the record is editable and a_bln_puedeEditar is True, and
            ' Eliminar otherwise.
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = objDatos.f_str_getUid()
            'verificamos que el registro sea editable por el usuario en sesión
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cnt_tipoContrato")
            If m_bol_registroEditable = False Then
                ' Auxiliary data is bound only for records the user may not edit. The two text
                ' fields are filled in either case.
                objDatos.f_str_enlazarAuxiliares()
            End If
            Me.txt_tipoContrato.Text = objDatos.a_str_tipoContrato
            Me.txt_tipoContrato_codigo.Text = objDatos.a_str_tipoContrato_codigo

            If m_bol_registroEditable = True Then
                If (Me.a_int_idRegistroSeleccionado = 0) AndAlso (Me.a_bln_puedeCrear = True) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar
                ElseIf (Me.a_int_idRegistroSeleccionado > 0) AndAlso (Me.a_bln_puedeEditar = True) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Eliminar
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Eliminar
            End If
        End If
    End Sub
    Public Sub s_guardarFormulario()
        ' An id of 0 means a new record. The object is built from the current id and user, then
        ' the field values are copied in.
        Dim objDatos As New cnt_tipoContrato(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_resultado As String = ""
        objDatos.a_str_tipoContrato = Me.txt_tipoContrato.Text
        objDatos.a_str_tipoContrato_codigo = Me.txt_tipoContrato_codigo.Text
        If a_int_idRegistroSeleccionado = 0 Then
            ' The insert receives the license and the current company. Both here and for the
            ' update, an empty result string means success.
            str_resultado = objDatos.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

            'si estamos duplicando registro en valores intermedios
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar AndAlso str_resultado = "" Then
                ' On a successful duplicate, the intermediate-table rows of the source record
                ' a_int_idRegistroDuplicar are copied to the newly inserted id.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cnt_tipoContrato", a_int_idRegistroDuplicar, objDatos.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("cnt_tipoContrato"), web.f_str_licencia(True))
            End If
        Else
            str_resultado = objDatos.f_strActualizar(Nothing)
        End If
        If str_resultado <> "" Then
            ' Any non-empty result is raised as an exception, prefixed with the resource message
            ' for a failed save.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        End If
        ' An update keeps the same id and skips this step. After an insert, the id changes, for
        ' example from 0 to 15, so the new id is stored and the controls are restyled.
        If Me.a_int_idRegistroSeleccionado <> objDatos.a_int_id Then
            Me.a_int_idRegistroSeleccionado = objDatos.a_int_id
            Me.s_cambiarEstadoControles()
        End If
    End Sub
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets each criterion be appended with a leading " and". With name
        ' "fijo" and an empty code, the result is "1=1 and [tipoContrato] like '%fijo%'".
        Dim str_filtro As String = "1=1"
        If Me.txt_tipoContrato.Text <> "" Then
            ' Single quotes in the input are doubled so they stay inside the SQL string literal.
            str_filtro = str_filtro & " and [tipoContrato] like '%" & Me.txt_tipoContrato.Text.Replace("'", "''") & "%'"
        End If
        If Me.txt_tipoContrato_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [tipoContrato_codigo] like '%" & Me.txt_tipoContrato_codigo.Text.Replace("'", "''") & "%'"
        End If
        Return str_filtro
    End Function

#Region "Funciones privadas"
    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted JavaScript string. Click and focus show
        ' the balloon, while blur and key presses hide tbl_bocadillo.
        Me.txt_tipoContrato.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_tipocontrato_tipocontrato & "')"
        Me.txt_tipoContrato.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_tipocontrato_tipocontrato & "')"
        Me.txt_tipoContrato.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tipoContrato.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tipoContrato_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_tipocontrato_tipocontrato_codigo & "')"
        Me.txt_tipoContrato_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_tipocontrato_tipocontrato_codigo & "')"
        Me.txt_tipoContrato_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tipoContrato_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub
    Private Sub quitarToolTipAyuda()
        ' Only the onclick and onfocus handlers are cleared. The onblur and onkeypress handlers
        ' that hide the balloon stay in place.
        Me.txt_tipoContrato.Attributes("onclick") = ""
        Me.txt_tipoContrato.Attributes("onfocus") = ""
        Me.txt_tipoContrato_codigo.Attributes("onclick") = ""
        Me.txt_tipoContrato_codigo.Attributes("onfocus") = ""
    End Sub
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub
#End Region

End Class
End Namespace
