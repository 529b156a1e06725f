' Edits, searches and displays one seg_grupo record made of a group name, a group code and an
' active flag. Page_Load sets the labels once, and s_enlazar loads a record by id and chooses the
' form state from the record's editability and the user's permissions. The save button either
' writes the record through s_guardarFormulario and raises OnActualizaGrilla with
' "guardarRegistro", or, while searching, raises "ActualizaGrilla" with the WHERE text built by
' f_str_obtenerFiltro. The inherited a_enu_estadoFormulario, a_int_idRegistroSeleccionado and
' a_str_uid carry state between these calls, and s_cambiarEstadoControles restyles the fields to
' match the state.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_seg_seg_grupo
    Inherits formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_grupo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_grupo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_grupo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_grupo_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_grupo_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_activo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_activo As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_activo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set in s_enlazar from the record's uid; when False the form is forced to consulta whatever
    ''' the user's permissions are.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are filled only on the first request; on postbacks their text relies on view
        ' state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Only creado and duplicado save; buscando refreshes the grid with a filter, and any other
        ' state makes the click do nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.creado Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicado Then
            s_guardarFormulario()
            ' Raised only after s_guardarFormulario returns, because a failed save throws and
            ' skips this and the panel refresh.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' The filter string goes to the grid handler as the CommandArgument.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos"
    ''' <summary>
    ''' Metodo llamado desde pagina
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Label and summary texts come from resource files, so they follow the resource culture.
        Me.lbl_grupo.Text = Resources.res_metadata.seg_grupo_grupo
        Me.lbl_grupo_codigo.Text = Resources.res_metadata.seg_grupo_grupo_codigo
        Me.lbl_activo.Text = Resources.res_metadata.seg_grupo_activo
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base state change runs first, then the three states below set each field's CSS class;
    ''' other states leave the classes as they were.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            txt_grupo.CssClass = "txt_formulario_blo"
            txt_grupo_codigo.CssClass = "txt_formulario_blo"
            rbl_activo.CssClass = "rbl_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' Fields are cleared on entering search, so an empty field means "no condition" in
            ' f_str_obtenerFiltro.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_grupo.CssClass = "txt_formulario_bus"
            txt_grupo_codigo.CssClass = "txt_formulario_bus"
            rbl_activo.CssClass = "rbl_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.creado Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicado Then
            s_ocultarControlesBusqueda()
            txt_grupo.CssClass = "txt_formulario"
            txt_grupo_codigo.CssClass = "txt_formulario"
            rbl_activo.CssClass = "rbl"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        Me.txt_grupo.Text = ""
        Me.txt_grupo_codigo.Text = ""
        ' Nothing clears the radio selection, and the filter and save code both treat this as "no
        ' value".
        Me.rbl_activo.SelectedValue = Nothing
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus is requested by client ID so the browser puts the cursor in the group name box.
        SetFocus(Me.txt_grupo.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below are ignored and leave the form as it was.
        If p_int_idRegistro > 0 Then
            Dim dat_seg_grupo As New seg_grupo(p_int_idRegistro, web.f_int_usuarioActual)

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = dat_seg_grupo.f_str_getUid()

            ' Editability is looked up by the record's uid and the table name, not by its numeric
            ' id.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "seg_grupo")

            ' Auxiliary data is loaded only for records that are not editable.
            If Not m_bol_registroEditable Then
                dat_seg_grupo.f_str_enlazarAuxiliares()
            End If

            txt_grupo.Text = dat_seg_grupo.a_str_grupo
            txt_grupo_codigo.Text = dat_seg_grupo.a_str_grupo_codigo
            ' The boolean maps to the list items "1" and "0", which CBool in s_guardarFormulario
            ' maps back.
            If dat_seg_grupo.a_bol_activo Then
                rbl_activo.SelectedValue = "1"
            Else
                rbl_activo.SelectedValue = "0"
            End If

            If m_bol_registroEditable Then
                ' Here the id is already above zero, so an editable record becomes creado only
                ' when a_bln_puedeEditar is set and otherwise falls to consulta.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.creado
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.creado
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If


        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 builds a new record to insert; any other id loads the existing one to update.
        Dim dat_seg_grupo As New seg_grupo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_resultado As String = ""

        dat_seg_grupo.a_str_grupo = txt_grupo.Text
        dat_seg_grupo.a_str_grupo_codigo = txt_grupo_codigo.Text
        ' In VB a String compared with Nothing equals "", so an empty selection keeps the record's
        ' current flag; "1" becomes True and "0" becomes False through CBool.
        If rbl_activo.SelectedValue <> Nothing Then
            dat_seg_grupo.a_bol_activo = CBool(rbl_activo.SelectedValue)
        End If


        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_resultado = dat_seg_grupo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' For a duplicate, once the insert has succeeded, the intermediate rows of
            ' a_int_idRegistroDuplicar are copied to the new id.
            If str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicado Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("seg_grupo", Me.a_int_idRegistroDuplicar, dat_seg_grupo.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("seg_grupo"), web.f_str_licencia(True))
            End If
        Else
            str_resultado = dat_seg_grupo.f_strActualizar(Nothing)
        End If

        ' An empty result means success; any other text is treated as the error detail and thrown
        ' after the generic save message.
        If str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        End If

        ' After an insert the id changes from 0 to the new one, so the form now points at the
        ' saved record and is restyled.
        If Me.a_int_idRegistroSeleccionado <> dat_seg_grupo.a_int_id Then
            Me.a_int_idRegistroSeleccionado = dat_seg_grupo.a_int_id
            Me.s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every condition be appended with " and"; with all fields empty
        ' the filter is just "1=1".
        Dim str_where As String = "1=1"

        If Me.txt_grupo.Text <> "" Then
            ' Quotes are doubled for SQL, so typing ab'c gives " and [grupo] like '%ab''c%'".
            str_where += " and [grupo] like '%" & Me.txt_grupo.Text.Replace("'", "''") & "%'"
        End If

        If Me.txt_grupo_codigo.Text <> "" Then
            str_where += " and [grupo_codigo] like '%" & Me.txt_grupo_codigo.Text.Replace("'", "''") & "%'"
        End If

        If Me.rbl_activo.SelectedValue <> "" Then
            ' The selected value is appended unquoted, e.g. "1" gives " and [activo] = 1".
            str_where += " and [activo] = " & Me.rbl_activo.SelectedValue
        End If

        Return str_where
    End Function

    Private Sub establecerToolTipAyuda()
        ' Each help text is placed inside a single-quoted script argument; clicking or focusing a
        ' field shows the bubble, and blur or a keypress hides tbl_bocadillo.
        Me.txt_grupo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo & "')"
        Me.txt_grupo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo & "')"
        Me.txt_grupo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_grupo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_grupo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo_codigo & "')"
        Me.txt_grupo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo_codigo & "')"
        Me.txt_grupo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_grupo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.rbl_activo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_activo & "')"
        Me.rbl_activo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_activo & "')"
        ' While the pointer is over the radio list, document.onmousedown is cleared, and it is set
        ' back to ocultar_bocadillo when the pointer leaves.
        Me.rbl_activo.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        Me.rbl_activo.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are blanked; the hide handlers and the radio
        ' list's mouse handlers stay in place.
        Me.txt_grupo.Attributes.Item("onclick") = ""
        Me.txt_grupo.Attributes.Item("onfocus") = ""
        Me.txt_grupo_codigo.Attributes.Item("onclick") = ""
        Me.txt_grupo_codigo.Attributes.Item("onfocus") = ""
        Me.rbl_activo.Attributes.Item("onclick") = ""
        Me.rbl_activo.Attributes.Item("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub
#End Region
End Class
End Namespace
