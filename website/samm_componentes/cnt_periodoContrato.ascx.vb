' A web user control that shows, edits, duplicates or searches one contract period record through
' two text boxes, a name and a code. s_enlazar loads a record by id, copies its values into the
' boxes and picks the form state, Editar or ver, from whether the record is editable and the
' user's permissions. The save button uses that state: Editar and Duplicar persist through
' s_guardarFormulario, while buscar turns the boxes into a SQL filter. Both paths report to the
' hosting grid through OnActualizaGrilla. The selected id, the form state and the editable flag
' are shared across these methods.
Option Explicit On

Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_seg_cnt_periodoContrato
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_periodoContrato As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_periodoContrato As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_periodoContrato As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_periodoContrato_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_periodoContrato_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' Set only in s_enlazar. When False, the record's auxiliaries are bound and the form is forced
    ''' into the ver state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Formulario"

#Region "Eventos"

    ''' <summary>
    ''' Labels and the validation header are filled on the first request only, not again on
    ''' postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Call s_inicializarControles()
        End If
    End Sub


    ''' <summary>
    ''' In ver state a click does nothing. If s_guardarFormulario throws, the grid is not notified
    ''' and the toolbar panel is not refreshed.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar Or _
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
            Call s_guardarFormulario()
            Call Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Requires the master page to hold an UpdatePanel with the id upp_barra.
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            'aquí se hará el bloque para hacer la búsqueda
            Call Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub


    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos"

    Public Sub s_inicializarControles()
        Me.lbl_periodoContrato.Text = Resources.res_metadata.cnt_periodocontrato_periodocontrato
        Me.lbl_periodoContrato_codigo.Text = Resources.res_metadata.cnt_periodocontrato_periodocontrato_codigo
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub


    ''' <summary>
    ''' Base handling runs first. Then the text box style follows the state: _blo for ver, _bus for
    ''' buscar, plain for Editar and Duplicar. Any other state keeps the current classes.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.ver Then
            Call Me.s_ocultarControlesBusqueda()
            Me.txt_periodoContrato.CssClass = "txt_formulario_blo"
            Me.txt_periodoContrato_codigo.CssClass = "txt_formulario_blo"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' Clears the boxes so values left from the last record are not sent as search
            ' criteria.
            Call s_limpiarControles()
            Call Me.s_mostrarControlesBusqueda()
            Me.txt_periodoContrato.CssClass = "txt_formulario_bus"
            Me.txt_periodoContrato_codigo.CssClass = "txt_formulario_bus"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar Or _
            Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
            Call Me.s_ocultarControlesBusqueda()
            Me.txt_periodoContrato.CssClass = "txt_formulario"
            Me.txt_periodoContrato_codigo.CssClass = "txt_formulario"
        End If

    End Sub


    Public Overrides Sub s_limpiarControles()
        Me.txt_periodoContrato.Text = ""
        Me.txt_periodoContrato_codigo.Text = ""

    End Sub


    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Puts client focus on the name box, after the base focus has run.
        Me.SetFocus(Me.txt_periodoContrato.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less do nothing, so the boxes and the state keep their earlier values.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            ' Crear el objeto a enlazar
            Dim l_obj As New cnt_periodoContrato(p_int_idRegistro, web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro

            Me.a_str_uid = l_obj.f_str_getUid

            ' The check uses the record's uid and the table name, so the uid must be read first.
            Me.m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cnt_periodoContrato")
            If Not Me.m_bol_registroEditable Then
                ' Auxiliaries are bound only for records that can't be edited, before their fields
                ' are copied to the boxes.
                l_obj.f_str_enlazarAuxiliares()
            End If

            Me.txt_periodoContrato.Text = l_obj.a_str_periodoContrato
            Me.txt_periodoContrato_codigo.Text = l_obj.a_str_periodoContrato_codigo

            ' An editable record still needs a_bln_puedeEditar to open as Editar. For example, an
            ' editable record with id 8 and no edit permission opens as ver.
            If Me.m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 And Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 And Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.ver
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.ver
            End If

        End If


    End Sub


    ''' <summary>
    ''' An id of 0 means insert. Any other id updates that record. Any non-empty result string is
    ''' thrown as an exception, prefixed with the save error message.
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' Creamos el objeto con la información que cambió
        Dim l_obj As New cnt_periodoContrato(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""

        l_obj.a_str_periodoContrato = Me.txt_periodoContrato.Text
        l_obj.a_str_periodoContrato_codigo = Me.txt_periodoContrato_codigo.Text

        ' Revisamos si es creación de un nuevo registro
        If Me.a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_obj.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' AndAlso makes rows in the intermediate tables copy from a_int_idRegistroDuplicar to
            ' the new id only after a clean insert.
            If l_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
                l_str_resultado = samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias(
                    "cnt_periodoContrato",
                    Me.a_int_idRegistroDuplicar,
                    l_obj.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("cnt_periodoContrato"),
                    web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_obj.f_strActualizar(Nothing)

        End If

        ' Determinamos si se presentó un error
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        Else
            ' Only an insert changes the id. For example, after an insert the selected id goes
            ' from 0 to the new record's id, say 57, and the control state is refreshed. An update
            ' keeps the same id and skips the refresh.
            If Me.a_int_idRegistroSeleccionado <> l_obj.a_int_id Then
                Me.a_int_idRegistroSeleccionado = l_obj.a_int_id
                Call s_cambiarEstadoControles()
            End If
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets each condition be appended with " and ". If both boxes are empty, the filter
        ' matches every row.
        Dim l_str_filtro As String = "1=1"

        ' Doubling single quotes keeps the typed text inside the SQL literal. For example, ab'c
        ' gives "1=1 and [periodoContrato] like '%ab''c%'".
        If Me.txt_periodoContrato.Text <> "" Then l_str_filtro &= " and [periodoContrato] like '%" & Me.txt_periodoContrato.Text.Replace("'", "''") & "%'"
        If Me.txt_periodoContrato_codigo.Text <> "" Then l_str_filtro &= " and [periodoContrato_codigo] like '%" & Me.txt_periodoContrato_codigo.Text.Replace("'", "''") & "%'"

        Return l_str_filtro
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Establecé los Tootips de ayuda
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub establecerToolTipAyuda()
        ' The help text sits inside a single-quoted JavaScript string. Clicking or focusing the
        ' box shows the bubble; blur or any keypress hides tbl_bocadillo.
        Me.txt_periodoContrato.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_periodocontrato_periodocontrato & "')"
        Me.txt_periodoContrato.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_periodocontrato_periodocontrato & "')"
        Me.txt_periodoContrato.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_periodoContrato.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_periodoContrato_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_periodocontrato_periodocontrato_codigo & "')"
        Me.txt_periodoContrato_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cnt_periodocontrato_periodocontrato_codigo & "')"
        Me.txt_periodoContrato_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_periodoContrato_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    ''' <summary>
    ''' Clears only the show handlers. The onblur and onkeypress handlers that hide the bubble stay
    ''' in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        Me.txt_periodoContrato.Attributes.Item("onclick") = ""
        Me.txt_periodoContrato.Attributes.Item("onfocus") = ""
        Me.txt_periodoContrato_codigo.Attributes.Item("onclick") = ""
        Me.txt_periodoContrato_codigo.Attributes.Item("onfocus") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

#End Region


End Class
End Namespace
