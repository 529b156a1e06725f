' Code-behind for a user control that searches, shows and edits a family record, which can have a
' parent family chosen in the bus_familia picker. Page_Load fills the labels and, given an id in
' the query string, s_enlazar loads the record and picks edit or read-only state from the
' editability check and the create and edit permissions. s_cambiarEstadoControles then restyles
' the controls for read-only, search or edit state. The save button either stores the record and
' closes the window or, in search state, passes the filter from f_str_obtenerFiltro to the grid. A
' family's code is stored as its parent's code, a dash and its own suffix, so the parent prefix is
' shown apart in lbl_familia_codigo_auto and kept in step with the picker.
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports System.Web.HttpContext
Namespace samm_componentes
Partial Class controles_seg_gen_familia_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from the editability check on the record's uid; as a plain field it is not
    ''' kept across postbacks, so it only holds in the request where s_enlazar ran.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Binding happens only on the first request; on postbacks the controls keep their posted
        ' values, and rebinding would overwrite the user's edits.
        If Not Page.IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then s_enlazar(CInt(Request.QueryString("id")))

        End If

    End Sub

#Region "Eventos"

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' If s_guardarFormulario throws, the guardarRegistro event is not raised; in read-only
        ' state the button does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
            ' In search state nothing is saved; the grid receives the filter text as the command
            ' argument.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos"

    Public Sub s_inicializarControles()
        lbl_familia.Text = Resources.res_metadata.gen_familia_familia
        lbl_familia_codigo.Text = Resources.res_metadata.gen_familia_familia_codigo
        lbl_id_familia.Text = Resources.res_metadata.gen_familia_id_familia

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        ' Read-only and edit states restore the picker's full list, edit state then narrows it
        ' again through s_controlesEdicion.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.soloLectura Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_familia.CssClass = "txt_formulario_blo"
            txt_familia_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
        End If
        ' Search state clears the fields and the parent-code prefix first, so a search starts
        ' empty and matches codes on their full text.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then ' "busqueda"
            s_limpiarControles()
            s_quitarPropiedadesEdicion()
            s_mostrarControlesBusqueda()
            txt_familia.CssClass = "txt_formulario_bus"
            txt_familia_codigo.CssClass = "txt_formulario_bus"
            bus_familia.cssClass = "_bus"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_familia.CssClass = "txt_formulario"
            txt_familia_codigo.CssClass = "txt_formulario"
            bus_familia.cssClass = ""
        End If
    End Sub
    Public Overrides Sub s_limpiarControles()
        txt_familia.Text = ""
        txt_familia_codigo.Text = ""
        bus_familia.s_limpiar()

    End Sub

    ''' <summary>
    ''' Sends the initial focus to the family name box instead of the control as a whole.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_familia.ClientID)
    End Sub

    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' An id of zero or less leaves the form unchanged.
        If p_int_idRegistro > 0 Then
            Dim rec_gen_familia As New capadatos.samm_datos.gen_familia(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = rec_gen_familia.f_str_getUid
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_familia")

            'cargar registros auxiliares
            If Not m_bol_registroEditable Then
                ' Records that cannot be edited show their parent through this auxiliary text
                ' (used below) instead of a picker selection.
                rec_gen_familia.f_str_enlazarAuxiliares()
            End If

            txt_familia.Text = rec_gen_familia.a_str_familia
            ' The prefix is the parent's full code, read by loading the parent record by
            ' a_int_id_familia.
            lbl_familia_codigo_auto.Text = New capadatos.samm_datos.gen_familia(rec_gen_familia.a_int_id_familia, samm_web.web.f_int_usuarioActual).a_str_familia_codigo
            ' Removes the parent prefix and the dash: with parent code "01" and own code "01-05",
            ' Substring(3) leaves "05".
            txt_familia_codigo.Text = rec_gen_familia.a_str_familia_codigo.Substring(lbl_familia_codigo_auto.Text.Length + 1)
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = rec_gen_familia.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = rec_gen_familia.a_str_familia_aux
            End If

            ' Editable records open in edit state only when the user has the matching permission;
            ' otherwise, or when the record is not editable, the form is read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.soloLectura
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.soloLectura
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()

        ' With a_int_idRegistroSeleccionado at 0 this is the record that f_strInsertar adds.
        Dim rec_gen_familia As New capadatos.samm_datos.gen_familia(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_mensaje As String = ""

        rec_gen_familia.a_str_familia = txt_familia.Text
        ' Rebuilds the full code from prefix and suffix: "01" and "05" give "01-05".
        rec_gen_familia.a_str_familia_codigo = lbl_familia_codigo_auto.Text & "-" & txt_familia_codigo.Text
        ' -1 means no family is chosen in the picker, so the record's current parent is left as
        ' loaded.
        If bus_familia.ValorSeleccionado <> -1 Then
            rec_gen_familia.a_int_id_familia = bus_familia.ValorSeleccionado
        End If
        If a_int_idRegistroSeleccionado = 0 Then
            str_mensaje = rec_gen_familia.f_strInsertar(samm_web.web.f_str_licencia(True),
                                                        samm_web.web.f_str_empresaActual,
                                                        Nothing)
        Else
            str_mensaje = rec_gen_familia.f_strActualizar(Nothing)
        End If

        ' A non-empty message from insert or update means failure; it is thrown after the standard
        ' save-error text, and the window stays open.
        If str_mensaje <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_mensaje)
        Else
            a_int_idRegistroSeleccionado = rec_gen_familia.a_int_id
            If Request.QueryString("nx") <> "" Then
                ' Hands the new id to the opening window and names its s_busquedaAvanzada_
                ' function from the nx value, JavaScript-encoded so it cannot break out of the
                ' quoted script.
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If
        ' Reached only after a successful save.
        s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets each condition be appended with " and"; typing ab in the name
        ' gives "1=1 and [familia] like '%ab%'".
        Dim str_filtro As String = "1=1"

        If Not txt_familia.Text = "" Then

            ' Single quotes are doubled so the typed text stays inside the SQL string literal.
            str_filtro &= " and [familia] like '%" & txt_familia.Text.Replace("'", "''") & "%'"
        End If

        If Not txt_familia_codigo.Text = "" Then

            str_filtro &= " and [familia_codigo] like '%" & txt_familia_codigo.Text.Replace("'", "''") & "%'"
        End If

        If bus_familia.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_familia] =" & bus_familia.ValorSeleccionado
        End If

        Return str_filtro
    End Function
#End Region

    Private Sub establecerToolTipAyuda()

        ' Click and focus show the help bubble for the field; blur and keypress hide it again.
        txt_familia.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia & "')"
        txt_familia.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia & "')"
        txt_familia.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_familia.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_familia_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia_codigo & "')"
        txt_familia_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia_codigo & "')"
        txt_familia_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_familia_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_familia.textoBocadillo = (Resources.res_campoAyuda.gen_familia_id_familia)
    End Sub
    Private Sub quitarToolTipAyuda()

        ' Only the show handlers are cleared; the blur and keypress handlers stay and merely hide
        ' the bubble.
        txt_familia.Attributes.Item("onclick") = ""
        txt_familia.Attributes.Item("onfocus") = ""
        txt_familia_codigo.Attributes.Item("onclick") = ""
        txt_familia_codigo.Attributes.Item("onfocus") = ""
        bus_familia.textoBocadillo = ("")
    End Sub

    Private Sub s_mostrarControlesBusqueda()
        ' Search works on full codes, so no parent prefix is shown.
        lbl_familia_codigo_auto.Text = ""
    End Sub
    Private Sub s_ocultarControlesBusqueda()
    End Sub

    Private Sub s_codigoFamilia()
        ' Only new records in edit state take their prefix from the picker; existing records keep
        ' the prefix loaded by s_enlazar.
        If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Then
            lbl_familia_codigo_auto.Text = f_str_familiaCodigo(bus_familia.ValorSeleccionado, "")
        End If
    End Sub

    ''' <summary>
    ''' Loads the family with the given id and returns its full code, which becomes the prefix of a
    ''' child's code.
    ''' </summary>
    Private Function f_str_familiaCodigo(p_int_idFamilia As Integer, p_str_codigo As String) As String
        Dim rec_gen_familia As New capadatos.samm_datos.gen_familia(p_int_idFamilia, samm_web.web.f_int_usuarioActual)
        Return rec_gen_familia.a_str_familia_codigo
    End Function
    Private Sub s_controlesEdicion()
        If a_int_idRegistroSeleccionado > 0 Then

            ' Excludes the record itself and its descendants from the parent list, so a family cannot choose
            ' itself or one of its descendants as its parent.
            Dim str_idDescendientes As String = controles_seg_gen_familia.hijas(a_int_idRegistroSeleccionado.ToString())
            ' For record 7 with descendants "9,12" the filter becomes "id<>7 and id not in
            ' (9,12)"; with no descendants only "id<>7" is used.
            Me.bus_familia.a_str_filtroTemporal = "id<>" & a_int_idRegistroSeleccionado & If(str_idDescendientes <> "", " and id not in (" & str_idDescendientes & ")", "")
            Me.bus_familia.s_enlazar()
        End If
    End Sub

    Private Sub s_quitarPropiedadesEdicion()


        ' Clearing the temporary filter and rebinding lets the picker list every family again.
        Me.bus_familia.a_str_filtroTemporal = ""


        Me.bus_familia.s_enlazar()
    End Sub

    Protected Sub bus_familia_seleccionar(sender As Object, e As EventArgs) Handles bus_familia.seleccionar
        ' Choosing a parent recomputes the code prefix shown for a new record.
        s_codigoFamilia()
    End Sub
End Class
End Namespace
