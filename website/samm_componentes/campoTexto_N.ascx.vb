' Shows, edits and searches records of samm_datos.gui_campoTexto, each with a text, a code, a
' functionality picked through the bus_funcionalidad lookup and an HTML flag. On the first request
' it fills the labels and, when the query string carries an id, binds that record through
' s_enlazar, which also sets the form state to editing or locked. The save button does one of two
' things by state: in editing it inserts or updates the record and raises OnActualizaGrilla, and
' in searching it builds a SQL filter from the filled fields and raises OnActualizaGrilla with it.
' s_cambiarEstadoControles restyles the controls for each state, and the help checkbox adds or
' removes client-side tooltip handlers.
Imports capadatos
Imports samm_logica
Imports controles
Imports website.samm_controles
Imports System.Data.Common
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_gui_campoTexto_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar. It decides whether the lookup shows the stored id or only display text,
    ''' and whether the form may reach editing state. As a plain field it holds its value only
    ''' within the request that called s_enlazar.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on the first request only, so on postbacks the controls keep their posted values.
        If Not IsPostBack Then
            s_inicializarControles()
            ' An id of 0 or less reaches s_enlazar but leaves the form untouched.
            If Request.QueryString("id") <> "" Then s_enlazar(CType(Request.QueryString("id"), Integer))
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Editing saves and then notifies with "guardarRegistro", and searching sends the filter.
        ' In locked state the click does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.editando Then
            s_guardarFormulario()
            ' Raised only after s_guardarFormulario returns. If the save throws, the grid is not
            ' notified.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#Region "Inicializaciones"
    Public Sub s_inicializarControles()
        lbl_campoTexto.Text = Resources.res_metadata.gui_campotexto_campotexto
        lbl_campoTexto_codigo.Text = Resources.res_metadata.gui_campotexto_campotexto_codigo
        lbl_id_funcionalidad.Text = Resources.res_metadata.gui_campotexto_id_funcionalidad
        lbl_esHTML.Text = Resources.res_metadata.gui_campotexto_eshtml
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub
#End Region

#Region "Estado Controles"
    ''' <summary>
    ''' The base state handling runs first, then the styling for the current state. Entering search
    ''' mode clears every field, so bound values are discarded.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.bloqueado Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_campoTexto.CssClass = "txt_formulario_blo"
            txt_campoTexto_codigo.CssClass = "txt_formulario_blo"
            bus_funcionalidad.CssClass = "_blo"
            rbl_esHTML.CssClass = "rbl_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_campoTexto.CssClass = "txt_formulario_bus"
            txt_campoTexto_codigo.CssClass = "txt_formulario_bus"
            bus_funcionalidad.CssClass = "_bus"
            rbl_esHTML.CssClass = "rbl_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.editando Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_campoTexto.CssClass = "txt_formulario"
            txt_campoTexto_codigo.CssClass = "txt_formulario"
            bus_funcionalidad.CssClass = ""
            rbl_esHTML.CssClass = "rbl"
        End If
    End Sub
#End Region

#Region "Métodos Generados"
    Public Overrides Sub s_limpiarControles()
        txt_campoTexto.Text = ""
        txt_campoTexto_codigo.Text = ""
        bus_funcionalidad.s_limpiar()
        ' Setting Nothing clears the radio selection, so SelectedValue then reads "" and
        ' f_str_obtenerFiltro skips the esHTML condition.
        rbl_esHTML.SelectedValue = Nothing
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_campoTexto.ClientID)
    End Sub

    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' Ids of 0 or less leave the form unchanged.
        If p_int_idRegistro > 0 Then
            Dim campoTexto As New samm_datos.gui_campoTexto(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = campoTexto.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gui_campoTexto")
            ' Auxiliary display text is loaded only for read-only records, which show a name
            ' instead of a selectable id.
            If Not m_bol_registroEditable Then campoTexto.f_str_enlazarAuxiliares()
            txt_campoTexto.Text = campoTexto.a_str_campoTexto
            txt_campoTexto_codigo.Text = campoTexto.a_str_campoTexto_codigo
            If m_bol_registroEditable Then
                bus_funcionalidad.ValorSeleccionado = campoTexto.a_int_id_funcionalidad
                bus_funcionalidad.a_str_texto = ""
            Else
                bus_funcionalidad.a_str_texto = campoTexto.a_str_funcionalidad_aux
            End If
            ' The stored flag maps to "1" or "0". s_guardarFormulario turns these values back with
            ' CBool, and f_str_obtenerFiltro puts them into the filter.
            If campoTexto.a_bol_esHTML Then
                rbl_esHTML.SelectedValue = "1"
            Else
                rbl_esHTML.SelectedValue = "0"
            End If
            ' An editable record opens for editing only with the matching permission. Any other
            ' case, including a record that is not editable, locks the form.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.bloqueado
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.bloqueado
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 builds a new record, which is inserted below. Any other id loads that record
        ' for update.
        Dim campoTexto As New samm_datos.gui_campoTexto(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim resultado As String = ""
        campoTexto.a_str_campoTexto = txt_campoTexto.Text
        campoTexto.a_str_campoTexto_codigo = txt_campoTexto_codigo.Text
        ' -1 means nothing was chosen, so the record keeps its current functionality id.
        If bus_funcionalidad.ValorSeleccionado <> -1 Then
            campoTexto.a_int_id_funcionalidad = bus_funcionalidad.ValorSeleccionado
        End If
        If rbl_esHTML.SelectedValue <> Nothing Then
            ' CBool("1") gives True and CBool("0") gives False.
            campoTexto.a_bol_esHTML = CBool(rbl_esHTML.SelectedValue)
        End If
        If a_int_idRegistroSeleccionado = 0 Then
            resultado = campoTexto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
        Else
            resultado = campoTexto.f_strActualizar(Nothing)
        End If
        ' An empty result means success. Any other text is appended to the error message and
        ' thrown, which skips the window scripts and the state change.
        If resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + resultado)
        End If
        ' After an insert this picks up the new id.
        a_int_idRegistroSeleccionado = campoTexto.a_int_id
        ' With nx present, the opener's capturarNuevoID receives the saved id and the name
        ' s_busquedaAvanzada_ plus nx, encoded for a JavaScript string, and then the window
        ' closes.
        If Request.QueryString("nx") <> "" Then
            CType(Page.Master(), samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master(), samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If
        s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition be appended with " and ". For example, the text ab'c alone
        ' gives: 1=1 and [campoTexto] like '%ab''c%'.
        Dim str_resultado As String = "1=1"
        If txt_campoTexto.Text <> "" Then
            str_resultado += " and [campoTexto] like '%" & txt_campoTexto.Text.Replace("'", "''") & "%'"
        End If
        If txt_campoTexto_codigo.Text <> "" Then
            str_resultado += " and [campoTexto_codigo] like '%" & txt_campoTexto_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_funcionalidad.ValorSeleccionado <> -1 Then
            ' The numeric id is appended without quotes.
            str_resultado += " and [id_funcionalidad] =" & bus_funcionalidad.ValorSeleccionado
        End If
        If rbl_esHTML.SelectedValue <> "" Then
            ' Appends the radio value "1" or "0" as is.
            str_resultado += " and [esHTML] = " & rbl_esHTML.SelectedValue
        End If
        Return str_resultado
    End Function

#End Region

#Region "Tool tip"
    Private Sub establecerToolTipAyuda()
        ' Each help text from the resources is placed inside single quotes in the handler. Blur
        ' and keypress hide the bubble.
        txt_campoTexto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_campotexto_campotexto + "')"
        txt_campoTexto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_campotexto_campotexto + "')"
        txt_campoTexto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_campoTexto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_campoTexto_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_campotexto_campotexto_codigo + "')"
        txt_campoTexto_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_campotexto_campotexto_codigo + "')"
        txt_campoTexto_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_campoTexto_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_funcionalidad.textoBocadillo = Resources.res_campoAyuda.gui_campotexto_id_funcionalidad
        rbl_esHTML.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_campotexto_eshtml + "')"
        rbl_esHTML.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_campotexto_eshtml + "')"
        ' While the pointer is over the list, the document mousedown handler is removed, and it is
        ' restored to ocultar_bocadillo on mouseout. A click inside the list therefore does not
        ' hide the bubble that the click opens.
        rbl_esHTML.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esHTML.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub
    ''' <summary>
    ''' Only the click and focus handlers and the lookup text are cleared. The blur, keypress and
    ''' mouse handlers stay attached.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_campoTexto.Attributes("onclick") = ""
        txt_campoTexto.Attributes("onfocus") = ""
        txt_campoTexto_codigo.Attributes("onclick") = ""
        txt_campoTexto_codigo.Attributes("onfocus") = ""
        bus_funcionalidad.textoBocadillo = ""
        rbl_esHTML.Attributes("onclick") = ""
        rbl_esHTML.Attributes("onfocus") = ""
    End Sub
#End Region

#Region "Métodos Personalizados"
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' In editing state the lookup becomes mandatory in validation group "form".
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_funcionalidad.a_str_grupoValidacion = "form"
        bus_funcionalidad.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' In locked and search states the lookup is optional, so a search can leave it empty.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_funcionalidad.a_bln_obligatorio = False
    End Sub
#End Region

End Class
End Namespace
