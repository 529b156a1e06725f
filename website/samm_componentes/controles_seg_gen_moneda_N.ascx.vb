' Code-behind for a user control that edits, creates and searches currency records, with a name,
' code, abbreviation and exchange rate. On first load it fills the labels and, if the query string
' has an id, binds that record through the gen_moneda logic object. The inherited form state
' (Insertar, Buscar, Leer) decides what the save button does: Insertar writes the record and
' closes the popup window, Buscar raises the grid event with a SQL filter built from the fields.
' s_cambiarEstadoControles restyles the text boxes for each state and shows the upper
' exchange-rate box only while searching.
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Globalization
Imports capadatos.samm_datos
Imports interfaces.samm_interfaces
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_seg_gen_moneda_N
    Inherits formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar and read there to pick the form state; it starts False on each
    ''' request, since control fields are rebuilt per request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Métodos de página"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Page.IsPostBack = False Then

            Call s_inicializarControles()

            ' A missing id leaves the form blank, while a non-numeric id makes CInt throw; an id
            ' of 0 or less reaches s_enlazar but loads nothing.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub


    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In Leer state neither branch runs, so the button does nothing; if s_guardarFormulario
        ' throws, the grid event is not raised.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            Call s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked = True Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()

        lbl_moneda.Text = Resources.res_metadata.gen_moneda_moneda
        lbl_moneda_codigo.Text = Resources.res_metadata.gen_moneda_moneda_codigo
        lbl_abreviatura.Text = Resources.res_metadata.gen_moneda_abreviatura
        lbl_cambio.Text = Resources.res_metadata.gen_moneda_cambio

        ' The culture's currency decimal separator is the only character besides digits that the
        ' rate box accepts, e.g. "," under a Spanish culture.
        ftb_cambio.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        ' The keypress hook is added only for comma cultures; establecerToolTipAyuda applies the
        ' same test when it rewrites this attribute.
        If ftb_cambio.ValidChars = "," Then
            txt_cambio.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

#End Region

#Region "Métodos de formulario"

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base state handling runs first; each branch below then sets the CSS class suffix:
        ' "_blo" for Leer, "_bus" for Buscar and none for Insertar.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Leer Then

            Call s_ocultarControlesBusqueda()

            txt_moneda.CssClass = "txt_formulario_blo"
            txt_moneda_codigo.CssClass = "txt_formulario_blo"
            txt_abreviatura.CssClass = "txt_formulario_blo"
            txt_cambio.CssClass = "txt_numero_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then

            ' Search starts from empty fields, so old record values do not end up in the filter.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()

            txt_moneda.CssClass = "txt_formulario_bus"
            txt_moneda_codigo.CssClass = "txt_formulario_bus"
            txt_abreviatura.CssClass = "txt_formulario_bus"
            txt_cambio.CssClass = "txt_numero_bus"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then

            Call s_ocultarControlesBusqueda()

            txt_moneda.CssClass = "txt_formulario"
            txt_moneda_codigo.CssClass = "txt_formulario"
            txt_abreviatura.CssClass = "txt_formulario"
            txt_cambio.CssClass = "txt_numero"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_moneda.Text = ""
        txt_moneda_codigo.Text = ""
        txt_abreviatura.Text = ""
        txt_cambio.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_moneda.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        Dim lgc_usuario As gen_moneda

        ' Values of 0 or below leave the controls and state untouched.
        If p_int_idRegistro > 0 Then

            lgc_usuario = New gen_moneda(p_int_idRegistro, web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = lgc_usuario.f_str_getUid
            ' Editability is checked by the record's uid against the table name "gen_moneda"; a
            ' read-only record also gets its auxiliary data bound, and that call's return value is
            ' discarded.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_moneda")

            If Not m_bol_registroEditable Then
                lgc_usuario.f_str_enlazarAuxiliares()
            End If

            txt_moneda.Text = lgc_usuario.a_str_moneda
            txt_moneda_codigo.Text = lgc_usuario.a_str_moneda_codigo
            txt_abreviatura.Text = lgc_usuario.a_str_abreviatura
            ' ToString() uses the current culture and keeps every decimal, so 1.23456 shows as
            ' "1.23456", or "1,23456" under a comma culture.
            txt_cambio.Text = lgc_usuario.a_dbl_cambio.ToString()

            'establesco los permisos de escritura o solo lectura para que si pueda guardar o no
            If m_bol_registroEditable Then 'tiene permisos de editar el registro
                ' Editing an existing record also uses the Insertar state, because
                ' s_guardarFormulario picks insert or update from the stored id, not from the
                ' state.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Leer
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Leer
            End If

        End If
    End Sub

    Public Sub s_guardarFormulario()

        Dim lgc_usuario As gen_moneda
        Dim lstr_error As String = ""

        lgc_usuario = New gen_moneda(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        lgc_usuario.a_str_moneda = txt_moneda.Text
        lgc_usuario.a_str_moneda_codigo = txt_moneda_codigo.Text
        lgc_usuario.a_str_abreviatura = txt_abreviatura.Text

        If txt_cambio.Text <> "" Then
            ' CDbl reads the text with the current culture, so "1,5" becomes 1.5 under a comma
            ' culture; an empty box leaves the object's rate as the constructor set it.
            lgc_usuario.a_dbl_cambio = CDbl(txt_cambio.Text)
        End If

        ' Id 0 means a new record, which needs the licence and current company; any other id is an
        ' update.
        If a_int_idRegistroSeleccionado = 0 Then
            lstr_error = lgc_usuario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
        Else
            lstr_error = lgc_usuario.f_strActualizar(Nothing)
        End If

        ' The logic layer reports failure as a non-empty string, which becomes an exception headed
        ' by the localized save-error text, so nothing after it runs.
        If (lstr_error <> "") Then
            Throw New Exception((Resources.res_mensajes.errorGuardar + lstr_error))
        End If

        ' The id is read back from the object so the caller gets the new key after an insert.
        a_int_idRegistroSeleccionado = lgc_usuario.a_int_id
        ' With "nx", the opener gets the new id plus the name of its s_busquedaAvanzada_<nx>
        ' function; nx is JavaScript-encoded because it is placed inside a quoted script literal.
        If (Request.QueryString("nx") <> "") Then
            DirectCast(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" &
                                                           System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            DirectCast(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If
        s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String

        ' "1=1" lets every condition start with " and ". Text values have single quotes doubled so
        ' they stay inside the SQL literal. The rates go out with invariant formatting, e.g. "1,5"
        ' under a comma culture becomes " and [cambio] >= 1.5".
        Dim lstr_filtro As String = "1=1"

        If txt_moneda.Text <> "" Then lstr_filtro += " and " + "[moneda] like '%" + txt_moneda.Text.Replace("'", "''") + "%'"
        If txt_moneda_codigo.Text <> "" Then lstr_filtro += " and " + "[moneda_codigo] like '%" + txt_moneda_codigo.Text.Replace("'", "''") + "%'"
        If txt_abreviatura.Text <> "" Then lstr_filtro += " and " + "[abreviatura] like '%" + txt_abreviatura.Text.Replace("'", "''") + "%'"
        ' txt_cambio is the lower bound ("desde") and txt_cambio_bus the upper bound ("a");
        ' non-numeric text in either box is skipped silently.
        If txt_cambio.Text <> "" And IsNumeric(txt_cambio.Text) Then lstr_filtro += " and " + "[cambio] >= " + CDbl(txt_cambio.Text).ToString(CultureInfo.InvariantCulture)
        If txt_cambio_bus.Text <> "" And IsNumeric(txt_cambio_bus.Text) Then lstr_filtro += " and " + "[cambio] <= " + CDbl(txt_cambio_bus.Text).ToString(CultureInfo.InvariantCulture)

        Return lstr_filtro

    End Function

#End Region

#Region "Métodos privados"

    Private Sub establecerToolTipAyuda()

        ' The help text from the resources is placed inside a single-quoted JavaScript string,
        ' then shown in a balloon on click or focus.
        txt_moneda.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_moneda + "')"
        txt_moneda.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_moneda + "')"
        ' For txt_cambio the onkeypress handler set in s_inicializarControles is kept alongside.
        txt_moneda.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_moneda.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_moneda_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_moneda_codigo + "')"
        txt_moneda_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_moneda_codigo + "')"
        txt_moneda_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_moneda_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_abreviatura.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_abreviatura + "')"
        txt_abreviatura.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_abreviatura + "')"
        txt_abreviatura.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_abreviatura.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cambio.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_cambio + "')"
        txt_cambio.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gen_moneda_cambio + "')"
        txt_cambio.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' Setting the attribute replaces the whole handler, so the comma-culture pulsaNumero call
        ' from s_inicializarControles has to be added again here.
        txt_cambio.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');" + If(CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ",", "pulsaNumero(event,this.id);", "")

    End Sub

    ''' <summary>
    ''' Only the show-balloon handlers are cleared; the onblur and onkeypress handlers stay, so
    ''' txt_cambio keeps its number filter.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_moneda.Attributes.Item("onclick") = ""
        txt_moneda.Attributes.Item("onfocus") = ""
        txt_moneda_codigo.Attributes.Item("onclick") = ""
        txt_moneda_codigo.Attributes.Item("onfocus") = ""
        txt_abreviatura.Attributes.Item("onclick") = ""
        txt_abreviatura.Attributes.Item("onfocus") = ""
        txt_cambio.Attributes.Item("onclick") = ""
        txt_cambio.Attributes.Item("onfocus") = ""
    End Sub

    ''' <summary>
    ''' The label texts are set on each call because they come from resources and are only needed in
    ''' search mode.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_cambio_busDesde.Text = Resources.res_controles.desde
        lbl_cambio_busA.Text = Resources.res_controles.a

        lbl_cambio_busDesde.Visible = True
        lbl_cambio_busA.Visible = True
        txt_cambio_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Called for Leer and Insertar, so the upper-bound box takes part only in search filters.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        lbl_cambio_busDesde.Visible = False
        lbl_cambio_busA.Visible = False
        txt_cambio_bus.Visible = False
    End Sub

#End Region

End Class
End Namespace
