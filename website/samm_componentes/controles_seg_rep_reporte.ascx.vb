' A web user control that edits, views and searches rep_reporte records through two text fields, a
' feature lookup, three yes/no radio lists and a numeric order field. Page_Load fills labels once,
' and s_enlazar loads a record, fills the fields and picks the form state from editability and
' permissions. s_cambiarEstadoControles then restyles every field for that state. imbGuardar_Click
' either saves through s_guardarFormulario or builds a SQL filter through f_str_obtenerFiltro, and
' in both cases it notifies the host grid through OnActualizaGrilla. The methods share
' a_enu_estadoFormulario, a_int_idRegistroSeleccionado (0 means a new record) and
' m_bol_registroEditable.
Imports System.Data.Common
Imports controles
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports capadatos
Imports samm_logica
Namespace samm_componentes
''' <summary>
''' Inherits formularioASCX, whose overridable members (state changes, clearing, filtering, focus)
''' this class fills in for the rep_reporte table.
''' </summary>
Public Class controles_seg_rep_reporte
    Inherits formularioASCX
    'Controles del formulario
#Region "controles"
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_reporte As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_reporte As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Client-side required check for the report name; vlsFormulario gathers its message under the
    ''' header set in s_inicializarControles.
    ''' </summary>
    Protected WithEvents rfv_reporte As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_reporte_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_reporte_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_id_funcionalidad As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Feature lookup control; its ValorSeleccionado of -1 is treated here as "nothing chosen" both
    ''' when saving and when filtering.
    ''' </summary>
    Protected WithEvents bus_funcionalidad As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_orden As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_orden As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_esFormato As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esFormato As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_esFormato As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_tieneGraficos As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_tieneGraficos As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_tieneGraficos As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_basica As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_basica As Global.System.Web.UI.WebControls.RadioButtonList
    ''' <summary>
    ''' Required check placed with the rbl_basica radio list, alongside rfv_esFormato and
    ''' rfv_tieneGraficos for the other two lists.
    ''' </summary>
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
#End Region

#Region "eventos página"
    ''' <summary>
    ''' Evento carga página
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label text and added attributes are kept in view state across postbacks, so the setup
        ' runs only on the first request.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

#End Region

#Region "eventos controles"
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable. It decides whether the lookup is
    ''' bound by id or shows auxiliary text, and whether the form may enter edit mode. As a plain
    ''' field it is not kept between requests.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "Métodos"

    ''' <summary>
    ''' Inicializa los controles; trae valores de los combos, etc.
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Each caption comes from the res_metadata resource, using a key that pairs the table name
        ' with the column name.
        lbl_reporte.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_reporte")
        lbl_reporte_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_reporte_codigo")
        lbl_id_funcionalidad.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_id_funcionalidad")
        lbl_esFormato.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_esformato")
        lbl_basica.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_basica")
        lbl_tieneGraficos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_tienegraficos")
        lbl_orden.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_orden")
        ' Filters keystrokes in the browser through pulsaNumero, passing the current culture's
        ' currency decimal separator (for example "," under a Spanish culture) so the script knows
        ' which separator to accept.
        txt_orden.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');")
        ' Header shown above the validation summary when required fields are missing.
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
    End Sub

    ''' <summary>
    ''' Cambia el estado de los controles de formulario dependiendo del los valores establecidos para
    ''' la propiedad "Estado formulario"
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' Base handling runs first, then each field gets a CSS class whose suffix matches the
        ' state: "_blo" when blocked, "_bus" in search, none in edit or duplicate. Any other state
        ' leaves the classes as they were.
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.bloqueado Then

            Me.s_ocultarControlesBusqueda()
            txt_reporte.CssClass = "txt_formulario_blo"
            txt_reporte_codigo.CssClass = "txt_formulario_blo"
            bus_funcionalidad.CssClass = "_blo"
            rbl_esFormato.CssClass = "rbl_blo"
            rbl_basica.CssClass = "rbl_blo"
            rbl_tieneGraficos.CssClass = "rbl_blo"
            ' The order field uses the txt_hora style family rather than txt_formulario in every
            ' state.
            txt_orden.CssClass = "txt_hora_blo"
        End If
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
            ' Search mode starts from empty fields so values left from a loaded record do not turn
            ' into filter criteria.
            s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            txt_reporte.CssClass = "txt_formulario_bus"
            txt_reporte_codigo.CssClass = "txt_formulario_bus"
            bus_funcionalidad.CssClass = "_bus"
            rbl_esFormato.CssClass = "rbl_bus"
            rbl_basica.CssClass = "rbl_bus"
            rbl_tieneGraficos.CssClass = "rbl_bus"
            txt_orden.CssClass = "txt_hora_bus"
        End If
        ' Editing and duplicating share the same plain styling; duplication differs only when
        ' saving.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicacion Then
            Me.s_ocultarControlesBusqueda()
            txt_reporte.CssClass = "txt_formulario"
            txt_reporte_codigo.CssClass = "txt_formulario"
            bus_funcionalidad.CssClass = ""
            rbl_esFormato.CssClass = "rbl"
            rbl_basica.CssClass = "rbl"
            rbl_tieneGraficos.CssClass = "rbl"
            txt_orden.CssClass = "txt_hora"
        End If
    End Sub

    ''' <summary>
    ''' Limpia los controles
    ''' </summary>
    Public Overloads Overrides Sub s_limpiarControles()
        ' Clears every input so f_str_obtenerFiltro sees empty values and adds no criteria.
        txt_reporte.Text = ""
        txt_orden.Text = ""
        txt_reporte_codigo.Text = ""
        bus_funcionalidad.s_limpiar()
        ' Assigning Nothing to SelectedValue clears the list's selection, leaving SelectedValue as
        ' an empty string.
        rbl_esFormato.SelectedValue = Nothing
        rbl_basica.SelectedValue = Nothing
        rbl_tieneGraficos.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' After the base focus logic, client focus goes to the report name box through its rendered
    ''' ClientID.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_reporte.ClientID)
    End Sub

    ''' <summary>
    ''' Enlaza un objeto con el formulario
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below leave the form and its state unchanged.
        If p_int_idRegistro > 0 Then
            ' Loads the record for the current user; its uid is then used to ask whether
            ' rep_reporte rows with that uid may be edited.
            Dim o_rep_reporte As New samm_datos.rep_reporte(p_int_idRegistro, web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = o_rep_reporte.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "rep_reporte")
            ' For a read-only record the auxiliary values are loaded, so the lookup can show
            ' a_str_funcionalidad_aux as text instead of selecting by id.
            If Not m_bol_registroEditable Then
                o_rep_reporte.f_str_enlazarAuxiliares()
            End If
            txt_reporte.Text = o_rep_reporte.a_str_reporte
            txt_reporte_codigo.Text = o_rep_reporte.a_str_reporte_codigo
            ' The integer order is converted implicitly to text, so 3 becomes "3".
            txt_orden.Text = o_rep_reporte.a_int_orden
            If m_bol_registroEditable Then
                bus_funcionalidad.ValorSeleccionado = o_rep_reporte.a_int_id_funcionalidad
                bus_funcionalidad.a_str_texto = ""
            Else
                bus_funcionalidad.a_str_texto = o_rep_reporte.a_str_funcionalidad_aux
            End If
            ' Each boolean maps to the list value "1" or "0"; s_guardarFormulario and
            ' f_str_obtenerFiltro read those same values back.
            If o_rep_reporte.a_bol_esFormato Then
                rbl_esFormato.SelectedValue = "1"
            Else
                rbl_esFormato.SelectedValue = "0"
            End If
            If o_rep_reporte.a_bol_basica Then
                rbl_basica.SelectedValue = "1"
            Else
                rbl_basica.SelectedValue = "0"
            End If
            If o_rep_reporte.a_bol_tieneGraficos Then
                rbl_tieneGraficos.SelectedValue = "1"
            Else
                rbl_tieneGraficos.SelectedValue = "0"
            End If
            ' Because the selected id was just set to a positive value, an editable record ends in
            ' edicion when a_bln_puedeEditar is true and in bloqueado otherwise. Non-editable
            ' records are always blocked.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.bloqueado
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.bloqueado
            End If
        End If
    End Sub


    ''' <summary>
    ''' Guarda los datos del formulario
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim o_rep_reporte As samm_datos.rep_reporte
        ' An id of 0 means a new record, so the object is built without an id and inserted below.
        ' Otherwise the stored row is loaded and updated.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            o_rep_reporte = New samm_datos.rep_reporte(web.f_int_usuarioActual)
        Else
            o_rep_reporte = New samm_datos.rep_reporte(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        End If
        Dim l_str_resultado As String = ""
        o_rep_reporte.a_str_reporte = txt_reporte.Text
        o_rep_reporte.a_str_reporte_codigo = txt_reporte_codigo.Text
        ' With no lookup selection (-1), or no radio choice, the object's existing value is left
        ' in place rather than overwritten.
        If (bus_funcionalidad.ValorSeleccionado <> -1) Then
            o_rep_reporte.a_int_id_funcionalidad = bus_funcionalidad.ValorSeleccionado
        End If
        If rbl_esFormato.SelectedValue <> Nothing Then
            ' "1" and "0" convert implicitly to True and False; an empty selection was already
            ' skipped, because an empty string compares equal to Nothing.
            o_rep_reporte.a_bol_esFormato = rbl_esFormato.SelectedValue
        End If
        If rbl_basica.SelectedValue <> Nothing Then
            o_rep_reporte.a_bol_basica = rbl_basica.SelectedValue
        End If
        If rbl_tieneGraficos.SelectedValue <> Nothing Then
            o_rep_reporte.a_bol_tieneGraficos = rbl_tieneGraficos.SelectedValue
        End If
        If txt_orden.Text <> "" Then
            ' The text converts implicitly to Integer, so a non-numeric value such as "1a" throws
            ' an InvalidCastException here; only the keypress filter guards this in the browser.
            o_rep_reporte.a_int_orden = txt_orden.Text
        End If
        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' An empty result string means success; any other text is an error message that is
            ' thrown below.
            l_str_resultado = o_rep_reporte.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            If l_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicacion Then
                ' After a successful insert in duplication mode, calls
                ' Aplicacion.f_str_duplicarRegistroEnIntermedias with the source id
                ' a_int_idRegistroDuplicar and the newly assigned a_int_id.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("rep_reporte", a_int_idRegistroDuplicar, o_rep_reporte.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("rep_reporte"), web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = o_rep_reporte.f_strActualizar(Nothing)
        End If
        If l_str_resultado <> "" Then
            ' The resource prefix is joined directly to the returned message. imbGuardar_Click
            ' does not catch this exception, so the grid notification after the save is skipped.
            Throw New Exception(web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & l_str_resultado)
        End If
        ' Only an insert changes the id (for example 0 becomes 57). Storing it makes later saves
        ' update that row, and the controls are then restyled.
        If Me.a_int_idRegistroSeleccionado <> o_rep_reporte.a_int_id Then
            Me.a_int_idRegistroSeleccionado = o_rep_reporte.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub


    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starts with "1=1" so each criterion can be appended with " and "; with every field empty
        ' the filter is just "1=1".
        Dim l_str_filtro As String = "1=1"
        If txt_reporte.Text <> "" Then
            ' Partial match with LIKE '%…%', with single quotes doubled: O'Brien becomes O''Brien.
            l_str_filtro &= " and [reporte] like '%" & txt_reporte.Text.Replace("'", "''") & "%'"
        End If
        If txt_reporte_codigo.Text <> "" Then
            l_str_filtro &= " and [reporte_codigo] like '%" & txt_reporte_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_funcionalidad.ValorSeleccionado <> -1 Then
            ' Exact id match, appended as a number.
            l_str_filtro &= " and [id_funcionalidad] =" & bus_funcionalidad.ValorSeleccionado
        End If
        If rbl_esFormato.SelectedValue <> "" Then
            ' The list value "1" or "0" is appended as is, giving for example "[esFormato] = 1".
            l_str_filtro &= " and [esFormato] = " & rbl_esFormato.SelectedValue
        End If
        If rbl_basica.SelectedValue <> "" Then
            l_str_filtro &= " and [basica] = " & rbl_basica.SelectedValue
        End If
        If rbl_tieneGraficos.SelectedValue <> "" Then
            l_str_filtro &= " and [tieneGraficos] = " & rbl_tieneGraficos.SelectedValue
        End If
        If txt_orden.Text <> "" Then
            ' CInt turns "12" into "[orden] =12"; non-numeric text throws here, as it does when
            ' saving.
            l_str_filtro &= " and [orden] =" & CInt(txt_orden.Text)
        End If
        Return l_str_filtro
    End Function

    ''' <summary>
    ''' Attaches help balloons: click or focus shows the res_campoAyuda text for that field, and
    ''' blur or typing in the text boxes hides it. While the pointer is over a radio list,
    ''' document.onmousedown is cleared, and it is set back to ocultar_bocadillo when the pointer
    ''' leaves.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_reporte.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_reporte") & "')")
        txt_reporte.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_reporte") & "')")
        txt_reporte.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_reporte.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_reporte_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_reporte_codigo") & "')")
        txt_reporte_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_reporte_codigo") & "')")
        txt_reporte_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_reporte_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        ' The lookup control takes its help text through a property instead of client attributes.
        bus_funcionalidad.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_id_funcionalidad")
        rbl_esFormato.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_esFormato") & "')")
        rbl_esFormato.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_esFormato") & "')")
        rbl_esFormato.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esFormato.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        rbl_basica.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_basica") & "')")
        rbl_basica.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_basica") & "')")
        rbl_basica.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_basica.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        rbl_tieneGraficos.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_tieneGraficos") & "')")
        rbl_tieneGraficos.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_tieneGraficos") & "')")
        rbl_tieneGraficos.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_tieneGraficos.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        txt_orden.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_orden") & "')")
        txt_orden.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "rep_reporte_orden") & "')")
    End Sub

    ''' <summary>
    ''' Attributes.Add with an existing key replaces its value, so emptying onclick and onfocus
    ''' stops the balloons from appearing. The hide handlers and the mouse handlers on the radio
    ''' lists stay in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_reporte.Attributes.Add("onclick", "")
        txt_reporte.Attributes.Add("onfocus", "")
        txt_reporte_codigo.Attributes.Add("onclick", "")
        txt_reporte_codigo.Attributes.Add("onfocus", "")
        ' An empty string turns off the lookup's own help balloon.
        bus_funcionalidad.textoBocadillo = ""
        rbl_esFormato.Attributes.Add("onclick", "")
        rbl_esFormato.Attributes.Add("onfocus", "")
        rbl_basica.Attributes.Add("onclick", "")
        rbl_basica.Attributes.Add("onfocus", "")
        rbl_tieneGraficos.Attributes.Add("onclick", "")
        rbl_tieneGraficos.Attributes.Add("onfocus", "")
        txt_orden.Attributes.Add("onclick", "")
        txt_orden.Attributes.Add("onfocus", "")
    End Sub
    ''' <summary>
    ''' Muestra los controles de búsqueda
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Oculta los controles de búsqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' In edit or duplicate mode the click saves and then notifies the grid with "guardarRegistro".
    ''' In search mode it sends the built filter instead, and a blocked form does nothing. The
    ''' master page must contain an UpdatePanel named upp_barra, or the cast yields Nothing and the
    ''' Update call fails.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If (Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicacion) Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busqueda Then
            ' The filter string travels as the command argument of "ActualizaGrilla".
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Turning field help on or off adds or removes the client handlers for every field at once.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

#End Region


End Class
End Namespace
