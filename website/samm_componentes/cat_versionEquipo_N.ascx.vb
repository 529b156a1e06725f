' An ASP.NET user control for entering, viewing and searching equipment version records. On first
' load it fills label texts, then reads query-string values: it binds an existing record when "id"
' is given and preselects a catalog entry when "ce" is given. The save button either stores the
' record and raises a grid-refresh command, or, in search mode, builds a filter string from the
' inputs and raises that instead. The form state inherited from the base class (Edicion, Busqueda
' or Consulta) decides which branch runs and which CSS classes the inputs get.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web.Aplicacion
Imports samm_logica.formularioASCX
Imports capadatos
Imports samm_logica

Namespace samm_componentes
Partial Class controles_seg_cat_versionEquipo_N
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from the application-level editability check. It decides whether the
    ''' catalog picker gets a selectable value or read-only auxiliary text, and whether the form may
    ''' enter Edicion.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, because on postbacks rebinding would overwrite what the
        ' user typed. Labels are set before URL parameters are read, since s_parametrosURL may
        ' bind a record and change the form state.
        If Not IsPostBack Then
            s_inicializarControles()
            s_parametrosURL()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGuardar.Click
        ' Edicion saves and then notifies with "guardarRegistro". Busqueda sends the current
        ' filter. Consulta does nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then
            ' If saving throws, the grid notification below is never raised.
            s_guardarFormulario()
            MyBase.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            MyBase.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Sub s_inicializarControles()

        '================================================
        '   controles
        lbl_versionEquipo.Text = Resources.res_metadata.cat_versionequipo_versionequipo
        lbl_versionEquipo_codigo.Text = Resources.res_metadata.cat_versionequipo_versionequipo_codigo
        lbl_id_catalogo_equipo.Text = Resources.res_metadata.cat_versionequipo_id_catalogo_equipo

        '   MENSAJES
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub
    ''' <summary>
    ''' The base class runs first, then each state sets its CSS suffix: "_blo" for read-only view,
    ''' "_bus" for search, and no suffix for editing.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then 'Consulta
            s_ocultarControlesBusqueda()
            Me.txt_versionEquipo.CssClass = "txt_formulario_blo"
            Me.txt_versionEquipo_codigo.CssClass = "txt_formulario_blo"
            Me.bus_catalogo_equipo.CssClass = "_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then 'Busqueda
            ' Search mode clears the inputs so that values from a bound record do not become
            ' filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            Me.txt_versionEquipo.CssClass = "txt_formulario_bus"
            Me.txt_versionEquipo_codigo.CssClass = "txt_formulario_bus"
            Me.bus_catalogo_equipo.CssClass = "_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then 'Edicion
            s_ocultarControlesBusqueda()
            Me.txt_versionEquipo.CssClass = "txt_formulario"
            Me.txt_versionEquipo_codigo.CssClass = "txt_formulario"
            Me.bus_catalogo_equipo.CssClass = ""
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        Me.txt_versionEquipo.Text = ""
        Me.txt_versionEquipo_codigo.Text = ""
        Me.bus_catalogo_equipo.s_limpiar()
    End Sub


    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_versionEquipo.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less leave the control untouched.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim obj As New capadatos.samm_datos.cat_versionEquipo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = obj.f_str_getUid()
            ' Editability is checked by the record's uid and the table name.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_versionEquipo")
            If m_bol_registroEditable = False Then
                ' Auxiliary texts are only needed when the record is read-only, because only then
                ' does the picker show text instead of a selectable value.
                obj.f_str_enlazarAuxiliares()
            End If
            txt_versionEquipo.Text = obj.a_str_versionEquipo
            txt_versionEquipo_codigo.Text = obj.a_str_versionEquipo_codigo
            If m_bol_registroEditable Then
                ' A "ce" parameter restricts the picker's choices to that single catalog id.
                If Request.QueryString("ce") <> "" Then bus_catalogo_equipo.a_str_filtros = "id=" & Request.QueryString("ce")
                bus_catalogo_equipo.ValorSeleccionado = obj.a_int_id_catalogo_equipo
                bus_catalogo_equipo.a_str_texto = ""
            Else
                bus_catalogo_equipo.a_str_texto = obj.a_str_catalogo_equipo_aux
            End If
            If m_bol_registroEditable Then

                ' An editable record enters Edicion only with the matching permission: create for
                ' id 0, edit for a positive id. Otherwise it falls to Consulta.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion

                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consulta

            End If
        End If

    End Sub
    ''' <summary>
    ''' Id 0 means insert and any other id means update. Error texts are gathered as strings, and a
    ''' non-empty result aborts.
    ''' </summary>
    Sub s_guardarFormulario()

        Dim obj As New capadatos.samm_datos.cat_versionEquipo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_error As String = ""
        obj.a_str_versionEquipo = txt_versionEquipo.Text
        obj.a_str_versionEquipo_codigo = txt_versionEquipo_codigo.Text
        ' -1 means nothing is selected, so the catalog id loaded by the constructor is kept.
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            obj.a_int_id_catalogo_equipo = bus_catalogo_equipo.ValorSeleccionado
        End If
        If a_int_idRegistroSeleccionado = 0 Then

            str_error = obj.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("cat_varsionEquipo"), Nothing)
            ' After an insert, detail data is copied into the new version. Its error text is
            ' appended, so a failure in either step throws below.
            str_error = str_error & samm_logica.Catalogo.f_str_copiarDetalleANuevaVersion(obj, samm_web.web.f_str_empresaActual("cat_varsionEquipo"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual)
        Else

            str_error = obj.f_strActualizar(Nothing)
        End If

        If str_error <> "" Then
            ' Throwing leaves the form state unchanged and skips the window-closing script.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        Else
            ' After an insert, obj.a_int_id holds the newly assigned id.
            a_int_idRegistroSeleccionado = obj.a_int_id
            ' With "nx", the page passes the new id to the opener's capturarNuevoID, together with
            ' the name "s_busquedaAvanzada_" plus the encoded nx value and "()". It then closes
            ' the window.
            If Request.QueryString("nx") <> "" Then
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            s_cambiarEstadoControles()

        End If
    End Sub
    ''' <summary>
    ''' The filter starts as "1=1" so every condition can be appended with " and ". Single quotes
    ''' are doubled: the text A'B gives "1=1 and [versionEquipo] like '%A''B%'". A picker value of 5
    ''' adds " and [id_catalogo.equipo] =5".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        If txt_versionEquipo.Text <> "" Then
            str_filtro = str_filtro & " and [versionEquipo] like '%" & Replace(txt_versionEquipo.Text, "'", "''") & "%'"
        End If
        If txt_versionEquipo_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [versionEquipo_codigo] like '%" & Replace(txt_versionEquipo_codigo.Text, "'", "''") & "%'"
        End If
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_catalogo.equipo] =" & bus_catalogo_equipo.ValorSeleccionado
        End If
        Return str_filtro
    End Function

#Region "utilidades"
    ''' <summary>
    ''' Clicking or focusing a text box shows the help bubble with its resource text. Leaving the
    ''' box or typing hides the bubble again.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_versionEquipo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_versionequipo_versionequipo & "')"
        txt_versionEquipo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_versionequipo_versionequipo & "')"
        txt_versionEquipo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_versionEquipo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_versionEquipo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_versionequipo_versionequipo_codigo & "')"
        txt_versionEquipo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_versionequipo_versionequipo_codigo & "')"
        txt_versionEquipo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_versionEquipo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_catalogo_equipo.textoBocadillo = Resources.res_campoAyuda.cat_versionequipo_id_catalogo_equipo
    End Sub

    ''' <summary>
    ''' Only the show handlers are cleared. The blur and keypress handlers stay, but they only hide
    ''' the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_versionEquipo.Attributes("onclick") = ""
        txt_versionEquipo.Attributes("onfocus") = ""
        txt_versionEquipo_codigo.Attributes("onclick") = ""
        txt_versionEquipo_codigo.Attributes("onfocus") = ""
        bus_catalogo_equipo.textoBocadillo = ""
    End Sub
    ''' <summary>
    ''' These are empty hooks, called from s_cambiarEstadoControles when entering or leaving search
    ''' mode.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub
    Private Sub s_ocultarControlesBusqueda()
    End Sub
    ''' <summary>
    ''' The "id" record is bound first, and then "ce" overrides the picker selection and makes it
    ''' required. CInt throws on a non-numeric value.
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("id") <> "" Then
            s_enlazar(CInt(Request.QueryString("id")))
        End If
        If Request.QueryString("ce") <> "" Then
            bus_catalogo_equipo.a_str_filtros = "id=" & Request.QueryString("ce")
            bus_catalogo_equipo.ValorSeleccionado = CInt(Request.QueryString("ce"))
            bus_catalogo_equipo.a_bln_obligatorio = True
        End If
    End Sub

#End Region

End Class
End Namespace
