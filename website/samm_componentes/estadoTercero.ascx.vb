' Edits, shows or searches one third-party status record made of a name, a code and an active
' flag. On the first request it fills the labels from resources and, if the query string has an
' id, loads that record and picks the form state from whether the record is editable and the
' user's create and edit rights. The save button runs one of two paths. In add state it writes the
' record through ter_estadoTercero and closes the window. In search state it builds a SQL filter
' from the fields and passes it to the host grid. The inherited form state decides which CSS
' classes and defaults s_cambiarEstadoControles applies.
Imports website.Resources
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos

Namespace samm_componentes
Public Class controles_seg_ter_estadoTercero_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar; as a plain instance field it lasts just for the request that bound
    ''' the record.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first request, so on postbacks the values the user typed are not
        ' overwritten by a reload.
        If IsPostBack = False Then
            s_inicializarControles()
            ' A missing id yields Nothing, which VB compares equal to "", so nothing is bound; the
            ' id string is converted implicitly to Integer when passed.
            If Request.QueryString("id") <> "" Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If

    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Only add state saves; in read state the button does nothing.
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicion) Then

            s_guardarFormulario()
            ' The empty argument only tells the host that a save happened.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda) Then
            ' In search state the built filter string travels as the command argument.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            'mostrar bocadillo
            establecerToolTipAyuda()
        Else
            'ocultar bocadillo
            quitarToolTipAyuda()
        End If
    End Sub

    Sub s_inicializarControles()
        lbl_estadoTercero.Text = Resources.res_metadata.ter_estadotercero_estadotercero
        lbl_estadoTercero_codigo.Text = Resources.res_metadata.ter_estadotercero_estadotercero_codigo
        ' This label is read by resource name through a helper rather than through the typed
        ' resource class.
        lbl_activo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_estadotercero_activo")
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    Overrides Protected Sub s_cambiarEstadoControles()

        ' The base handling runs first, then the state-specific styling below.
        MyBase.s_cambiarEstadoControles()

        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.lectura) Then
            s_ocultarControlesBusqueda()
            txt_estadoTercero.CssClass = "txt_formulario_blo"
            txt_estadoTercero_codigo.CssClass = "txt_formulario_blo"
            rbl_activo.CssClass = "rbl_blo"
        End If

        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda) Then
            ' Clearing on entering search makes an untouched form yield the filter "1=1".
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_estadoTercero.CssClass = "txt_formulario_bus"
            txt_estadoTercero_codigo.CssClass = "txt_formulario_bus"
            rbl_activo.CssClass = "rbl_bus"
        End If

        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicion) Then
            s_ocultarControlesBusqueda()
            txt_estadoTercero.CssClass = "txt_formulario"
            txt_estadoTercero_codigo.CssClass = "txt_formulario"
            rbl_activo.CssClass = "rbl"
            ' A new record with nothing chosen defaults to active ("1").
            If a_int_idRegistroSeleccionado = 0 AndAlso rbl_activo.SelectedValue = "" Then rbl_activo.SelectedValue = "1"
        End If
    End Sub

    Overrides Sub s_limpiarControles()
        txt_estadoTercero.Text = ""
        txt_estadoTercero_codigo.Text = ""
        ' Clearing the selection makes f_str_obtenerFiltro skip the active condition.
        rbl_activo.SelectedValue = Nothing
    End Sub

    Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_estadoTercero.ClientID)
    End Sub

    Sub s_enlazar(p_int_idRegistro As Integer)
        ' An id of zero or less binds nothing and leaves the form state as it was.
        If p_int_idRegistro > 0 Then
            Dim l_ter_estadoTercero As New ter_estadoTercero(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_ter_estadoTercero.f_str_getUid

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "ter_estadoTercero")
            If Not m_bol_registroEditable Then l_ter_estadoTercero.f_str_enlazarAuxiliares()

            txt_estadoTercero.Text = l_ter_estadoTercero.a_str_estadoTercero
            txt_estadoTercero_codigo.Text = l_ter_estadoTercero.a_str_estadoTercero_codigo

            ' IIf returns Object; True maps to "1" and False to "0", matching the list values.
            rbl_activo.SelectedValue = IIf(l_ter_estadoTercero.a_bol_activo, "1", "0")


            ' Example: an editable record with id 5 goes to add state if a_bln_puedeEditar is true
            ' and to read state if it is false.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicion
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.lectura
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.lectura
            End If
        End If
    End Sub

    Sub s_guardarFormulario()

        ' With id 0 this builds a new entity; otherwise it is built for the existing record.
        Dim l_ter_estadoTercero As New ter_estadoTercero(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_str_resultadoTransaccion As String = ""

        l_ter_estadoTercero.a_str_estadoTercero = txt_estadoTercero.Text
        l_ter_estadoTercero.a_str_estadoTercero_codigo = txt_estadoTercero_codigo.Text
        ' Only "1" counts as active; "0" or no selection stores False.
        l_ter_estadoTercero.a_bol_activo = rbl_activo.SelectedValue = "1"

        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultadoTransaccion = l_ter_estadoTercero.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
        Else
            l_str_resultadoTransaccion = l_ter_estadoTercero.f_strActualizar(Nothing)
        End If

        ' A non-empty result means the transaction failed; throwing here stops the id update and
        ' the window from closing.
        If l_str_resultadoTransaccion <> "" Then
            Throw New Exception(res_mensajes.errorGuardar & l_str_resultadoTransaccion)
        End If
        ' After an insert this picks up the key from the entity, so the opener receives it.
        a_int_idRegistroSeleccionado = l_ter_estadoTercero.a_int_id

        If Request.QueryString("nx") <> "" Then
            ' With nx=abc the opener gets the new id and the callback text
            ' 's_busquedaAvanzada_abc()', and then the popup closes itself.
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String

        Dim l_str_filtro As String
        ' The "1=1" seed lets every condition be appended with " and ". For name a'b and active 1
        ' the result is 1=1 and [estadoTercero] like '%a''b%' and [activo] = 1.
        l_str_filtro = "1=1"

        If txt_estadoTercero.Text <> "" Then
            l_str_filtro += " and [estadoTercero] like '%" & txt_estadoTercero.Text.Replace("'", "''") & "%'"
        End If
        If txt_estadoTercero_codigo.Text <> "" Then
            l_str_filtro += " and [estadoTercero_codigo] like '%" & txt_estadoTercero_codigo.Text.Replace("'", "''") & "%'"
        End If
        If rbl_activo.SelectedValue <> "" Then
            ' The value goes in unquoted; it comes from the list, whose values are "1" and "0".
            l_str_filtro += " and [activo] = " & rbl_activo.SelectedValue
        End If

        Return l_str_filtro
    End Function

    Private Sub establecerToolTipAyuda()

        ' The help text is placed inside a single-quoted JavaScript argument.
        Me.txt_estadoTercero.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero & "')")
        Me.txt_estadoTercero.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero & "')")
        Me.txt_estadoTercero.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        Me.txt_estadoTercero.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        Me.txt_estadoTercero_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero_codigo & "')")
        Me.txt_estadoTercero_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.ter_estadotercero_estadotercero_codigo & "')")
        Me.txt_estadoTercero_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        Me.txt_estadoTercero_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        Me.rbl_activo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_estadotercero_activo") & "')")
        Me.rbl_activo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_estadotercero_activo") & "')")
        ' Hovering the list turns off the document mousedown handler so a click does not hide the
        ' bubble; leaving restores ocultar_bocadillo.
        Me.rbl_activo.Attributes.Add("onmouseover", "document.onmousedown = null;")
        Me.rbl_activo.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

    End Sub


    ''' <summary>
    ''' Adding an existing key with "" overwrites the handler with an empty one; onblur and
    ''' onkeypress on the text boxes are left in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        Me.txt_estadoTercero.Attributes.Add("onclick", "")
        Me.txt_estadoTercero.Attributes.Add("onfocus", "")
        Me.txt_estadoTercero_codigo.Attributes.Add("onclick", "")
        Me.txt_estadoTercero_codigo.Attributes.Add("onfocus", "")

        Me.rbl_activo.Attributes.Add("onclick", "")
        Me.rbl_activo.Attributes.Add("onfocus", "")
        Me.rbl_activo.Attributes.Add("onmouseover", "")
        Me.rbl_activo.Attributes.Add("onmouseout", "")

    End Sub

    ''' <summary>
    ''' Called from s_cambiarEstadoControles on every state change; both bodies are empty, so those
    ''' calls change nothing.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub
End Class
End Namespace
