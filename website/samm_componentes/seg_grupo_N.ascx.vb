' An embeddable form for a group record with a name, a code and an active flag: it loads a record
' named by the "id" query string, saves it through the seg_grupo data object, or turns the fields
' into a search filter. Page_Load fills the labels and binds the record on the first request, and
' s_enlazar then picks the form state. imbGuardar_Click branches on that state, either saving or
' asking the host grid to refresh with a filter. The state, the selected id and the uid are
' base-class members shared by these methods, and s_cambiarEstadoControles restyles the inputs for
' whichever state is current.
Option Strict On
Option Explicit On

Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_seg_grupo_N
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from the loaded record's uid; it decides whether auxiliary data is bound
    ''' and whether the form may enter the insertando state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Método Page_Load. Aquí se hace el enlace a datos
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, so postbacks keep what the user typed instead of
        ' reloading the record.
        If Not IsPostBack Then
            s_inicializarControles()
            ' A missing or empty id leaves the form unbound; a non-numeric id makes CInt throw.
            If Request.QueryString("id") <> "" Then s_enlazar(CInt(Request.QueryString("id")))
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Insertando saves and then raises "guardarRegistro" with an empty argument; buscando
        ' passes the built filter as the argument of "ActualizaGrilla"; lectura does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.insertando Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_grupo.Text = Resources.res_metadata.seg_grupo_grupo
        lbl_grupo_codigo.Text = Resources.res_metadata.seg_grupo_grupo_codigo
        lbl_activo.Text = Resources.res_metadata.seg_grupo_activo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base runs first, then the inputs get a style per state: "_blo" for lectura, "_bus" for
    ''' buscando and the plain class for insertando.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.lectura Then
            s_ocultarControlesBusqueda()
            txt_grupo.CssClass = "txt_formulario_blo"
            txt_grupo_codigo.CssClass = "txt_formulario_blo"
            rbl_activo.CssClass = "rbl_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' Entering search clears the fields, so a search starts with no conditions.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_grupo.CssClass = "txt_formulario_bus"
            txt_grupo_codigo.CssClass = "txt_formulario_bus"
            rbl_activo.CssClass = "rbl_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.insertando Then
            s_ocultarControlesBusqueda()
            txt_grupo.CssClass = "txt_formulario"
            txt_grupo_codigo.CssClass = "txt_formulario"
            rbl_activo.CssClass = "rbl"
        End If
    End Sub

    ''' <summary>
    ''' Se usa para limpiar los campos del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_grupo.Text = ""
        txt_grupo_codigo.Text = ""
        ' Assigning Nothing clears the list selection, so no activo condition is added to a later
        ' filter.
        rbl_activo.SelectedValue = Nothing
    End Sub


    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Passing the ClientID moves browser focus to the group name box.
        SetFocus(txt_grupo.ClientID)
    End Sub

    Public Sub s_enlazar(p_int_idRegistro As Integer)

        ' Ids of zero or less leave the fields and state unchanged.
        If p_int_idRegistro > 0 Then
            Dim objSeg_grupo As New capadatos.samm_datos.seg_grupo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objSeg_grupo.f_str_getUid
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "seg_grupo")

            ' Auxiliary data is bound only when the record is not editable.
            If Not m_bol_registroEditable Then objSeg_grupo.f_str_enlazarAuxiliares()

            txt_grupo.Text = objSeg_grupo.a_str_grupo
            txt_grupo_codigo.Text = objSeg_grupo.a_str_grupo_codigo
            ' The flag is stored as "1" or "0", which the save path turns back into a Boolean with
            ' CBool.
            If objSeg_grupo.a_bol_activo Then
                rbl_activo.SelectedValue = "1"
            Else
                rbl_activo.SelectedValue = "0"
            End If
            ' Example: id 5 that is editable, with a_bln_puedeEditar set, becomes insertando;
            ' without that permission, or when not editable, it becomes lectura.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.lectura
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.lectura
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 builds a new object, and the field values are copied onto it before the
        ' insert or update.
        Dim objSeg_grupo As New capadatos.samm_datos.seg_grupo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim strResultadoGuardar As String = ""


        objSeg_grupo.a_str_grupo = txt_grupo.Text
        objSeg_grupo.a_str_grupo_codigo = txt_grupo_codigo.Text
        ' With nothing selected, the object keeps its own activo value.
        If rbl_activo.SelectedValue <> Nothing Then
            objSeg_grupo.a_bol_activo = CBool(rbl_activo.SelectedValue)
        End If
        If a_int_idRegistroSeleccionado = 0 Then
            ' New records are inserted with the current licence and company; existing ones are
            ' updated.
            strResultadoGuardar = objSeg_grupo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            strResultadoGuardar = objSeg_grupo.f_strActualizar(Nothing)
        End If
        ' A non-empty result is an error text; throwing here stops the id read-back and the window
        ' scripts.
        If strResultadoGuardar <> "" Then Throw New Exception(Resources.res_mensajes.errorGuardar & strResultadoGuardar)
        ' Read back so that a new record carries its assigned id into the script below.
        a_int_idRegistroSeleccionado = objSeg_grupo.a_int_id
        If Request.QueryString("nx") <> "" Then
            ' Example: id 42 and nx "cliente" call
            ' capturarNuevoID('42','s_busquedaAvanzada_cliente()') on the opener and then close
            ' the popup; nx is encoded for a JavaScript string.
            DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');" & "window.close()", False)
        Else
            DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If
        ' Reapplies the styles for the current state after saving.
        s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        Dim strFiltro As String
        ' Starting with "1=1" lets every condition be appended with " and ", even when all fields
        ' are empty.
        strFiltro = "1=1"
        ' Quotes are doubled, so O'Neil gives " and [grupo] like '%O''Neil%'".
        If txt_grupo.Text <> "" Then strFiltro += " and [grupo] like '%" & txt_grupo.Text.Replace("'", "''") & "%'"
        If txt_grupo_codigo.Text <> "" Then strFiltro += " and [grupo_codigo] like '%" & txt_grupo_codigo.Text.Replace("'", "''") & "%'"
        ' The selected "1" or "0" is appended without quotes.
        If rbl_activo.SelectedValue <> "" Then strFiltro += " and [activo] = " & rbl_activo.SelectedValue
        Return strFiltro
    End Function


    Private Sub establecerToolTipAyuda()
        ' Each field shows its res_campoAyuda text in the help bubble on click or focus and hides
        ' it on blur or a key press.
        txt_grupo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo & "')")
        txt_grupo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo & "')")
        txt_grupo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_grupo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_grupo_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo_codigo & "')")
        txt_grupo_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_grupo_codigo & "')")
        txt_grupo_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_grupo_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        rbl_activo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_activo & "')")
        rbl_activo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_grupo_activo & "')")
        ' While the pointer is over the list, the document mousedown handler is removed; moving
        ' out sets it back to ocultar_bocadillo.
        rbl_activo.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_activo.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are replaced with empty strings; the blur, key press
        ' and mouse handlers stay on the controls.
        txt_grupo.Attributes.Add("onclick", "")
        txt_grupo.Attributes.Add("onfocus", "")
        txt_grupo_codigo.Attributes.Add("onclick", "")
        txt_grupo_codigo.Attributes.Add("onfocus", "")
        rbl_activo.Attributes.Add("onclick", "")
        rbl_activo.Attributes.Add("onfocus", "")
    End Sub

    ''' <summary>
    ''' Holds no code, so switching state changes only the styles and, for buscando, clears the
    ''' fields.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
