' Lets a user view, edit, create or search seg_cargo records. Page_Load fills the labels and, when
' an id arrives in the query string, s_enlazar loads that record and picks a form state. The
' inherited a_enu_estadoFormulario drives two things: how s_cambiarEstadoControles styles and
' configures the fields, and what the save button does. In Nuevo the button saves through
' s_guardarFormulario and raises the grid event. In Busqueda it turns the same fields into a
' filter string with f_str_obtenerFiltro. A checkbox adds or removes client-side help bubbles on
' the fields.
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_seg_seg_cargo_N
    Inherits website.samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_cargo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_cargo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_cargo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_cargo_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_cargo_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_esTecnico As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esTecnico As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lbl_esComercial As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esComercial As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lbl_esCoordinador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esCoordinador As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lbl_esAdministrativo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esAdministrativo As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lbl_valorHora As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_valorHora_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_valorHora_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_valorHora As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_valorHora_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_valorHora As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_valorHora_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' Set only by s_enlazar from f_bol_registroEditable. As a plain field it holds a value only
    ''' during the request that called s_enlazar. It decides whether auxiliaries are bound and
    ''' whether the record may open in Nuevo.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Runs only on the first request; postbacks keep field values through view state. The
    ''' query-string id is converted implicitly to Integer for s_enlazar, which ignores ids of zero
    ''' or below.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            'Configura los campos del formulario
            s_inicializarControles()
            'Si llega como parametro un ID carga la pagina en modo de edicion
            If Request.QueryString("id") <> "" Then s_enlazar(Request.QueryString("id"))
        End If
    End Sub

    ''' <summary>
    ''' In Nuevo the record is saved first, and the grid event is raised only if s_guardarFormulario
    ''' did not throw. In Busqueda nothing is saved and the event carries the filter instead. Any
    ''' other state, such as Consulta, does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        Select Case a_enu_estadoFormulario
            Case samm_logica.enu_estadoFormulario.Nuevo
                s_guardarFormulario()
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                Return
            Case samm_logica.enu_estadoFormulario.Busqueda
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Runs server-side on postback and rewrites the client attributes that drive the help bubble.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' The esAdministrativo label is looked up by resource file and key name, not through a typed
    ''' property. Both lookups end up setting label text the same way.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_cargo.Text = website.Resources.res_metadata.seg_cargo_cargo
        lbl_cargo_codigo.Text = website.Resources.res_metadata.seg_cargo_cargo_codigo
        lbl_esTecnico.Text = website.Resources.res_metadata.seg_cargo_estecnico
        lbl_esComercial.Text = website.Resources.res_metadata.seg_cargo_escomercial
        lbl_esCoordinador.Text = website.Resources.res_metadata.seg_cargo_escoordinador
        lbl_esAdministrativo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_esadministrativo")
        lbl_valorHora.Text = website.Resources.res_metadata.seg_cargo_valorhora
        vlsFormulario.HeaderText = website.Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base behaviour runs first, then each state sets the CSS classes: "_blo" for Consulta,
    ''' "_bus" for Busqueda, no suffix for Nuevo. Consulta leaves ftb_valorHora.ValidChars as it
    ''' was.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta Then
            s_ocultarControlesBusqueda()
            txt_cargo.CssClass = "txt_formulario_blo"
            txt_cargo_codigo.CssClass = "txt_formulario_blo"
            rbl_esTecnico.CssClass = "rbl_blo"
            rbl_esComercial.CssClass = "rbl_blo"
            rbl_esCoordinador.CssClass = "rbl_blo"
            rbl_esAdministrativo.CssClass = "rbl_blo"
            txt_valorHora.CssClass = "txt_precio_blo"
        End If

        ' The controls are cleared before search mode because f_str_obtenerFiltro reads these same
        ' fields. Otherwise values from a loaded record would become filter criteria. Only the
        ' current culture's decimal separator is allowed as an extra character in the amount.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_cargo.CssClass = "txt_formulario_bus"
            txt_cargo_codigo.CssClass = "txt_formulario_bus"
            rbl_esTecnico.CssClass = "rbl_bus"
            rbl_esComercial.CssClass = "rbl_bus"
            rbl_esCoordinador.CssClass = "rbl_bus"
            rbl_esAdministrativo.CssClass = "rbl_bus"
            txt_valorHora.CssClass = "txt_precio_bus"
            ftb_valorHora.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        ' Nuevo hides the range controls and turns on the required validation for the cargo field.
        ' Its extra amount characters come from f_str_validarCaracteres.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_cargo.CssClass = "txt_formulario"
            txt_cargo_codigo.CssClass = "txt_formulario"
            rbl_esTecnico.CssClass = "rbl"
            rbl_esComercial.CssClass = "rbl"
            rbl_esCoordinador.CssClass = "rbl"
            rbl_esAdministrativo.CssClass = "rbl"
            txt_valorHora.CssClass = "txt_precio"
            ftb_valorHora.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
        End If

        ' When the decimal separator is a comma, the keypress handler pulsaNumero is attached. For
        ' example, a culture whose CurrencyDecimalSeparator is "," in Busqueda gives ValidChars
        ' "," and the handler. This assignment replaces any earlier onkeypress value.
        If ftb_valorHora.ValidChars = "," Then
            txt_valorHora.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
    End Sub

    ''' <summary>
    ''' Assigning Nothing to a RadioButtonList's SelectedValue clears its selection.
    ''' txt_valorHora_bus is not cleared here, so an upper bound typed earlier survives.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_cargo.Text = ""
        txt_cargo_codigo.Text = ""
        rbl_esTecnico.SelectedValue = Nothing
        rbl_esComercial.SelectedValue = Nothing
        rbl_esCoordinador.SelectedValue = Nothing
        rbl_esAdministrativo.SelectedValue = Nothing
        txt_valorHora.Text = ""
    End Sub

    ''' <summary>
    ''' After the base focus logic, focus goes to the cargo text box by its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_cargo.ClientID)
    End Sub

    ''' <summary>
    ''' Only positive ids load anything. The data object is built from the id and the current user,
    ''' and the selected id is stored before the editability check.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim objRegistro As New capadatos.samm_datos.seg_cargo(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(objRegistro.f_str_getUid(), "seg_cargo")

            ' Auxiliary data is bound only for records that are not editable.
            If m_bol_registroEditable = False Then objRegistro.f_str_enlazarAuxiliares()

            txt_cargo.Text = objRegistro.a_str_cargo
            txt_cargo_codigo.Text = objRegistro.a_str_cargo_codigo

            ' The booleans map to "1" and "0". These must exist as item values in each list, or
            ' the SelectedValue setter throws ArgumentOutOfRangeException.
            If objRegistro.a_bol_esTecnico Then
                rbl_esTecnico.SelectedValue = "1"
            Else
                rbl_esTecnico.SelectedValue = "0"
            End If

            If objRegistro.a_bol_esComercial Then
                rbl_esComercial.SelectedValue = "1"
            Else
                rbl_esComercial.SelectedValue = "0"
            End If

            If objRegistro.a_bol_esCoordinador Then
                rbl_esCoordinador.SelectedValue = "1"
            Else
                rbl_esCoordinador.SelectedValue = "0"
            End If

            If objRegistro.a_bol_esAdministrativo Then
                rbl_esAdministrativo.SelectedValue = "1"
            Else
                rbl_esAdministrativo.SelectedValue = "0"
            End If

            ' Shown as a currency string in the current culture, such as 12.5 becoming the
            ' culture's currency form of 12.50.
            txt_valorHora.Text = String.Format("{0:C}", objRegistro.a_dbl_valorHora)

            ' An editable record opens in Nuevo when the matching create or edit permission allows
            ' it. Every other case falls through to Consulta.
            If m_bol_registroEditable = True Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                    Return
                End If
                If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                    Return
                End If
            End If
            a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
        End If
    End Sub

    ''' <summary>
    ''' The data object is built with the selected id: 0 means insert, and any other value means
    ''' update of that record.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim objRegistro As New capadatos.samm_datos.seg_cargo(a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual())
        Dim strRetorno As String = ""

        objRegistro.a_str_cargo = txt_cargo.Text
        objRegistro.a_str_cargo_codigo = txt_cargo_codigo.Text

        ' A list with no selection leaves the object's flag untouched. CType on a numeric string
        ' gives a Boolean, so "1" becomes True and "0" becomes False.
        If rbl_esTecnico.SelectedValue <> Nothing Then objRegistro.a_bol_esTecnico = CType(rbl_esTecnico.SelectedValue, Boolean)

        If rbl_esComercial.SelectedValue <> Nothing Then objRegistro.a_bol_esComercial = CType(rbl_esComercial.SelectedValue, Boolean)

        If rbl_esCoordinador.SelectedValue <> Nothing Then objRegistro.a_bol_esCoordinador = CType(rbl_esCoordinador.SelectedValue, Boolean)

        If rbl_esAdministrativo.SelectedValue <> Nothing Then objRegistro.a_bol_esAdministrativo = CType(rbl_esAdministrativo.SelectedValue, Boolean)

        ' An empty amount leaves the object's value as constructed. Otherwise the text is
        ' converted to Double under the current culture.
        If txt_valorHora.Text <> "" Then objRegistro.a_dbl_valorHora = CType(txt_valorHora.Text, Double)

        ' An insert also receives the licence and the current company; an update needs neither.
        If a_int_idRegistroSeleccionado = 0 Then
            strRetorno = objRegistro.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
        Else
            strRetorno = objRegistro.f_strActualizar(Nothing)
        End If

        ' A non-empty return string means the save failed. It is thrown with the errorGuardar
        ' prefix, so the id is not updated. After an insert, a_int_id carries the new record's id.
        If strRetorno <> "" Then Throw New Exception(website.Resources.res_mensajes.errorGuardar & strRetorno)
        a_int_idRegistroSeleccionado = objRegistro.a_int_id

        ' The pattern limits nx to word characters and $ before it is concatenated into script.
        ' For example, nx "cliente" and id 42 call
        ' capturarNuevoID('42','s_busquedaAvanzada_cliente()') on the opener. Either way the
        ' window closes.
        Dim str_nx As String = Request.QueryString("nx")
        If str_nx <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(str_nx, "^[\w$]+$") Then
            CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & str_nx & "()');window.close()", False)
        Else
            CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' The filter starts with "1=1" so that every clause can start with " and ". For example, cargo
    ''' O'Neil, esTecnico "1" and valorHora "10,5" in a comma culture give: 1=1 and [cargo] like
    ''' '%O''Neil%' and [esTecnico] = 1 and [valorHora] &gt;= 10.5
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String

        str_filtro = "1=1"

        ' Single quotes are doubled so the text stays inside the LIKE literal; the match is by
        ' substring.
        If txt_cargo.Text <> "" Then str_filtro &= " and [cargo] like '%" & txt_cargo.Text.Replace("'", "''") & "%'"

        If txt_cargo_codigo.Text <> "" Then str_filtro &= " and [cargo_codigo] like '%" & txt_cargo_codigo.Text.Replace("'", "''") & "%'"

        ' The selected item value is appended unquoted; an empty selection adds no clause.
        If rbl_esTecnico.SelectedValue <> "" Then str_filtro &= " and [esTecnico] = " & rbl_esTecnico.SelectedValue

        If rbl_esComercial.SelectedValue <> "" Then str_filtro &= " and [esComercial] = " & rbl_esComercial.SelectedValue

        If rbl_esCoordinador.SelectedValue <> "" Then str_filtro &= " and [esCoordinador] = " & rbl_esCoordinador.SelectedValue

        If rbl_esAdministrativo.SelectedValue <> "" Then str_filtro &= " and [esAdministrativo] = " & rbl_esAdministrativo.SelectedValue

        ' txt_valorHora is the lower bound and txt_valorHora_bus the upper bound. Text that is not
        ' numeric is skipped silently. The number is parsed in the current culture and written
        ' with the invariant decimal point.
        If txt_valorHora.Text <> "" And IsNumeric(txt_valorHora.Text) Then str_filtro &= " and [valorHora] >= " & CDbl(txt_valorHora.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)

        If txt_valorHora_bus.Text <> "" And IsNumeric(txt_valorHora_bus.Text) Then str_filtro &= " and [valorHora] <= " & CDbl(txt_valorHora_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)

        Return str_filtro
    End Function

    '---------------------------------------------------------------------------
    'Subrutinas propias de la pagina
    '---------------------------------------------------------------------------

    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside single quotes in the script. Text fields show the bubble
        ' on click or focus and hide it on blur or keypress. The radio lists set
        ' document.onmousedown to null while the pointer is over them and restore
        ' ocultar_bocadillo when it leaves.
        txt_cargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_cargo & "')"
        txt_cargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_cargo & "')"
        txt_cargo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_cargo_codigo & "')"
        txt_cargo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_cargo_codigo & "')"
        txt_cargo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esTecnico.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_estecnico & "')"
        rbl_esTecnico.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_estecnico & "')"
        rbl_esTecnico.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esTecnico.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_esComercial.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_escomercial & "')"
        rbl_esComercial.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_escomercial & "')"
        rbl_esComercial.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esComercial.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_esCoordinador.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_escoordinador & "')"
        rbl_esCoordinador.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_escoordinador & "')"
        rbl_esCoordinador.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esCoordinador.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_valorHora.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_valorhora & "')"
        txt_valorHora.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.seg_cargo_valorhora & "')"
        txt_valorHora.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' Setting onkeypress overwrites the handler from s_cambiarEstadoControles. So with a comma
        ' separator, hiding the bubble and pulsaNumero are combined in one handler.
        If ftb_valorHora.ValidChars = "," Then
            txt_valorHora.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');pulsaNumero(event,this.id);"
        Else
            txt_valorHora.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        End If
        ' Uses the same name-based resource lookup as the esAdministrativo label.
        rbl_esAdministrativo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_cargo_esadministrativo") + "')"
        rbl_esAdministrativo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_cargo_esadministrativo") + "')"
        rbl_esAdministrativo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esAdministrativo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Only the click and focus handlers are emptied. Blur, keypress and mouse handlers stay, so a
    ''' bubble can still be hidden and valorHora keeps pulsaNumero.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_cargo.Attributes("onclick") = ""
        txt_cargo.Attributes("onfocus") = ""
        txt_cargo_codigo.Attributes("onclick") = ""
        txt_cargo_codigo.Attributes("onfocus") = ""
        rbl_esTecnico.Attributes("onclick") = ""
        rbl_esTecnico.Attributes("onfocus") = ""
        rbl_esComercial.Attributes("onclick") = ""
        rbl_esComercial.Attributes("onfocus") = ""
        rbl_esCoordinador.Attributes("onclick") = ""
        rbl_esCoordinador.Attributes("onfocus") = ""
        txt_valorHora.Attributes("onclick") = ""
        txt_valorHora.Attributes("onfocus") = ""
        rbl_esAdministrativo.Attributes("onclick") = ""
        rbl_esAdministrativo.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Shows the upper-bound box and its "desde"/"a" labels that f_str_obtenerFiltro uses for the
    ''' amount range.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_valorHora_busDesde.Text = website.Resources.res_controles.desde
        lbl_valorHora_busA.Text = website.Resources.res_controles.a

        lbl_valorHora_busDesde.Visible = True
        lbl_valorHora_busA.Visible = True
        txt_valorHora_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Used by Consulta and Nuevo, where only the single amount field applies.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_valorHora_busDesde.Visible = False
        lbl_valorHora_busA.Visible = False
        txt_valorHora_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Only the cargo field joins the "form" validation group. Nothing in this control disables
    ''' rfv_cargo again.
    ''' </summary>
    Private Sub s_controlesEdicion()
        txt_cargo.ValidationGroup = "form"
        rfv_cargo.Enabled = True
    End Sub

End Class
End Namespace
