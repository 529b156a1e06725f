' Edits, views and searches one gui_funcionalidad record in a user control derived from
' formularioASCX. On first load it sets the label captions. When the query string carries an id,
' s_enlazar loads that record and picks Edicion or ConsultaTodos from the record's editability and
' the user's rights. s_cambiarEstadoControles restyles every input for the current state and
' toggles the search range box and the required lookup. The save button either writes the record
' through s_guardarFormulario and closes the browser window, or, in Busqueda, hands the SQL
' condition from f_str_obtenerFiltro to the grid through OnActualizaGrilla.
Imports samm_logica
Imports capadatos
Imports website.samm_web
Imports system.web.ui.webcontrols

Namespace samm_componentes
Public Class controles_seg_gui_funcionalidad_N
    Inherits formularioASCX

    ''' <summary>
    ''' Server controls declared in the markup; the event handlers below are wired to them through
    ''' WithEvents and Handles.
    ''' </summary>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_funcionalidad As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_funcionalidad As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_funcionalidad As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_funcionalidad_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_funcionalidad_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_id_funcionalidad As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Lookup control whose ValorSeleccionado is -1 when nothing is picked; saving and filtering
    ''' both test for that value.
    ''' </summary>
    Protected WithEvents bus_funcionalidad As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_tipoFuncionalidad As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tipoFuncionalidad As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_urlImagen As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_urlImagen As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_urlFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_urlFormulario As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_targetUrl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_targetUrl As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_url As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Custom text control read and written through Texto, not Text, with help text set through
    ''' TextoBocadillo.
    ''' </summary>
    Protected WithEvents txt_url As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_toolTip As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_toolTip As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_esMenu As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esMenu As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_esMenu As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_nombreControl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_nombreControl As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_nombreComando As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_nombreComando As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_orden As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_orden_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_orden_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_orden As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Upper bound of the orden range; it is shown only in Busqueda, where txt_orden becomes the
    ''' lower bound.
    ''' </summary>
    Protected WithEvents txt_orden_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_orden As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ftb_orden As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_orden_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' Set by s_enlazar and read only there, to choose between lookup values and display texts and
    ''' to pick the form state; as an ordinary field it lasts only for the request that bound the
    ''' record.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Setup runs only on the first request, so postbacks keep whatever the user typed instead of
    ''' reloading the record.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If IsPostBack = False Then
            s_inicializarControles()

            ' A missing id key yields Nothing, which VB treats as equal to "", so nothing is
            ' bound; otherwise the string is converted implicitly to the Integer parameter, and
            ' ids of zero or below make s_enlazar do nothing.
            If (Request.QueryString("id") <> "") Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' What the button does depends on the form state: Edicion saves, Busqueda filters, and
    ''' ConsultaTodos does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion) Then
            ' s_guardarFormulario throws when the data layer reports an error, so in that case the
            ' grid is not told to refresh.
            Call s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        Else
            If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda) Then
                ' The filter text travels as the command argument, so whoever handles the event
                ' receives a ready WHERE fragment such as "1=1 and [esMenu] = 1".
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the per-field help balloons on or off to match the checkbox on every change.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Fills the captions from the metadata resources; it runs only on the first load, so on later
    ''' postbacks the labels keep their text through view state.
    ''' </summary>
    Public Sub s_inicializarControles()

        Me.lbl_funcionalidad.Text = Resources.res_metadata.gui_funcionalidad_funcionalidad
        Me.lbl_funcionalidad_codigo.Text = Resources.res_metadata.gui_funcionalidad_funcionalidad_codigo
        Me.lbl_id_funcionalidad.Text = Resources.res_metadata.gui_funcionalidad_id_funcionalidad
        Me.lbl_id_tipoFuncionalidad.Text = Resources.res_metadata.gui_funcionalidad_id_tipofuncionalidad
        Me.lbl_urlImagen.Text = Resources.res_metadata.gui_funcionalidad_urlimagen
        Me.lbl_urlFormulario.Text = Resources.res_metadata.gui_funcionalidad_urlformulario
        Me.lbl_targetUrl.Text = Resources.res_metadata.gui_funcionalidad_targeturl
        Me.lbl_url.Text = Resources.res_metadata.gui_funcionalidad_url
        Me.lbl_toolTip.Text = Resources.res_metadata.gui_funcionalidad_tooltip
        Me.lbl_esMenu.Text = Resources.res_metadata.gui_funcionalidad_esmenu
        Me.lbl_nombreControl.Text = Resources.res_metadata.gui_funcionalidad_nombrecontrol
        Me.lbl_nombreComando.Text = Resources.res_metadata.gui_funcionalidad_nombrecomando
        Me.lbl_orden.Text = Resources.res_metadata.gui_funcionalidad_orden

        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base implementation runs first, and then each state gets its own CSS suffix: "_blo" for
    ''' ConsultaTodos, "_bus" for Busqueda and none for Edicion. The three If blocks are
    ''' independent, so a state not listed here only gets the base behaviour.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' ConsultaTodos is read-only viewing: the range box is hidden and the type lookup is no
        ' longer required.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.ConsultaTodos Then
            Call Me.s_ocultarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            Me.txt_funcionalidad.CssClass = "txt_formulario_blo"
            Me.txt_funcionalidad_codigo.CssClass = "txt_formulario_blo"
            Me.bus_funcionalidad.CssClass = "_blo"
            Me.bus_tipoFuncionalidad.CssClass = "_blo"
            Me.txt_urlImagen.CssClass = "txt_formulario_blo"
            Me.txt_urlFormulario.CssClass = "txt_formulario_blo"
            Me.txt_targetUrl.CssClass = "txt_formulario_blo"
            Me.txt_url.CssClass = "txt_formulario_blo"
            Me.txt_toolTip.CssClass = "txt_formulario_blo"
            Me.rbl_esMenu.CssClass = "rbl_blo"
            Me.txt_nombreControl.CssClass = "txt_formulario_blo"
            Me.txt_nombreComando.CssClass = "txt_formulario_blo"
            Me.txt_orden.CssClass = "txt_entero_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Entering Busqueda clears the fields first, so a search starts from empty criteria
            ' rather than from the last viewed record.
            Call Me.s_limpiarControles()
            Call Me.s_mostrarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            Me.txt_funcionalidad.CssClass = "txt_formulario_bus"
            Me.txt_funcionalidad_codigo.CssClass = "txt_formulario_bus"
            Me.bus_funcionalidad.CssClass = "_bus"
            Me.bus_tipoFuncionalidad.CssClass = "_bus"
            Me.txt_urlImagen.CssClass = "txt_formulario_bus"
            Me.txt_urlFormulario.CssClass = "txt_formulario_bus"
            Me.txt_targetUrl.CssClass = "txt_formulario_bus"
            Me.txt_url.CssClass = "txt_formulario_bus"
            Me.txt_toolTip.CssClass = "txt_formulario_bus"
            Me.rbl_esMenu.CssClass = "rbl_bus"
            Me.txt_nombreControl.CssClass = "txt_formulario_bus"
            Me.txt_nombreComando.CssClass = "txt_formulario_bus"
            Me.txt_orden.CssClass = "txt_entero_bus"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then
            Call Me.s_ocultarControlesBusqueda()
            ' Only in Edicion does the type lookup become mandatory; the other states remove that
            ' requirement so searches can leave it empty.
            Call Me.s_controlesEdicion()
            Me.txt_funcionalidad.CssClass = "txt_formulario"
            Me.txt_funcionalidad_codigo.CssClass = "txt_formulario"
            ' The lookup controls get an empty class in edit mode rather than a base name plus
            ' suffix.
            Me.bus_funcionalidad.CssClass = ""
            Me.bus_tipoFuncionalidad.CssClass = ""
            Me.txt_urlImagen.CssClass = "txt_formulario"
            Me.txt_urlFormulario.CssClass = "txt_formulario"
            Me.txt_targetUrl.CssClass = "txt_formulario"
            Me.txt_url.CssClass = "txt_formulario"
            Me.txt_toolTip.CssClass = "txt_formulario"
            Me.rbl_esMenu.CssClass = "rbl"
            Me.txt_nombreControl.CssClass = "txt_formulario"
            Me.txt_nombreComando.CssClass = "txt_formulario"
            Me.txt_orden.CssClass = "txt_entero"
        End If
    End Sub

    ''' <summary>
    ''' Resets every input that feeds both saving and filtering; afterwards the -1 and empty-string
    ''' checks treat each field as unset.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_funcionalidad.Text = ""
        Me.txt_funcionalidad_codigo.Text = ""
        Me.bus_funcionalidad.s_limpiar()
        Me.bus_tipoFuncionalidad.s_limpiar()
        Me.txt_urlImagen.Text = ""
        Me.txt_urlFormulario.Text = ""
        Me.txt_targetUrl.Text = ""
        Me.txt_url.Texto = ""
        Me.txt_toolTip.Texto = ""
        ' Assigning Nothing to SelectedValue clears the radio selection, so neither "1" nor "0"
        ' stays chosen.
        Me.rbl_esMenu.SelectedValue = Nothing
        Me.txt_nombreControl.Text = ""
        Me.txt_nombreComando.Text = ""
        Me.txt_orden.Text = ""
    End Sub

    ''' <summary>
    ''' Moves the client focus to the first text box after the base focus logic.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(Me.txt_funcionalidad.ClientID)
    End Sub

    ''' <summary>
    ''' Only positive ids load anything; for other values the form is left as it is. It copies the
    ''' stored values into the inputs and then decides whether the user may edit them.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)

        If (p_int_idRegistro > 0) Then
            ' The record object is built with the id and the current user, and its properties are
            ' read right after construction.
            Dim objRegistro As New samm_datos.gui_funcionalidad(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = objRegistro.f_str_getUid()

            ' The record's uid and the table name "gui_funcionalidad" decide editability; the
            ' outcome changes how the lookups are filled and which state the form ends in.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "gui_funcionalidad")

            ' Read-only records load their auxiliary texts so the lookups can show names instead
            ' of ids.
            If Not m_bol_registroEditable Then objRegistro.f_str_enlazarAuxiliares()

            Me.txt_funcionalidad.Text = objRegistro.a_str_funcionalidad
            Me.txt_funcionalidad_codigo.Text = objRegistro.a_str_funcionalidad_codigo
            ' Editable records set the lookup's selected id and blank its text; read-only ones set
            ' only the display text.
            If m_bol_registroEditable Then
                Me.bus_funcionalidad.ValorSeleccionado = objRegistro.a_int_id_funcionalidad
                Me.bus_funcionalidad.a_str_texto = ""
            Else
                Me.bus_funcionalidad.a_str_texto = objRegistro.a_str_funcionalidad_aux
            End If
            If m_bol_registroEditable Then
                Me.bus_tipoFuncionalidad.ValorSeleccionado = objRegistro.a_int_id_tipoFuncionalidad
                Me.bus_tipoFuncionalidad.a_str_texto = ""
            Else
                Me.bus_tipoFuncionalidad.a_str_texto = objRegistro.a_str_tipoFuncionalidad_aux
            End If
            Me.txt_urlImagen.Text = objRegistro.a_str_urlImagen
            Me.txt_urlFormulario.Text = objRegistro.a_str_urlFormulario
            Me.txt_targetUrl.Text = objRegistro.a_str_targetUrl
            Me.txt_url.Texto = objRegistro.a_str_url
            Me.txt_toolTip.Texto = objRegistro.a_str_toolTip
            ' The Boolean maps to the list values "1" and "0"; these are the same strings that the
            ' save and the filter read back.
            If objRegistro.a_bol_esMenu = True Then
                Me.rbl_esMenu.SelectedValue = "1"
            Else
                Me.rbl_esMenu.SelectedValue = "0"
            End If
            Me.txt_nombreControl.Text = objRegistro.a_str_nombreControl
            Me.txt_nombreComando.Text = objRegistro.a_str_nombreComando
            ' The integer orden is converted implicitly to text for the box.
            Me.txt_orden.Text = objRegistro.a_int_orden

            ' Because a_int_idRegistroSeleccionado was just set to the positive id, an editable
            ' record goes to Edicion when a_bln_puedeEditar is true and to ConsultaTodos
            ' otherwise; a read-only record is always ConsultaTodos.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.ConsultaTodos
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.ConsultaTodos
            End If

        End If
    End Sub

    ''' <summary>
    ''' Id 0 builds an empty record that is inserted; any other id loads the existing record so that
    ''' fields left unset here keep their stored values.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim objRegistro As New samm_datos.gui_funcionalidad(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim str_para_resultado As String = ""

        objRegistro.a_str_funcionalidad = Me.txt_funcionalidad.Text
        objRegistro.a_str_funcionalidad_codigo = Me.txt_funcionalidad_codigo.Text
        ' -1 means no selection, so the record's current lookup id is left unchanged rather than
        ' overwritten.
        If Me.bus_funcionalidad.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_funcionalidad = Me.bus_funcionalidad.ValorSeleccionado
        End If
        If Me.bus_tipoFuncionalidad.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_tipoFuncionalidad = Me.bus_tipoFuncionalidad.ValorSeleccionado
        End If
        objRegistro.a_str_urlImagen = Me.txt_urlImagen.Text
        objRegistro.a_str_urlFormulario = Me.txt_urlFormulario.Text
        objRegistro.a_str_targetUrl = Me.txt_targetUrl.Text
        objRegistro.a_str_url = Me.txt_url.Texto
        objRegistro.a_str_toolTip = Me.txt_toolTip.Texto
        ' An empty selection equals Nothing in VB string comparison and is skipped; "1" or "0" is
        ' converted implicitly to True or False.
        If Me.rbl_esMenu.SelectedValue <> Nothing Then
            objRegistro.a_bol_esMenu = Me.rbl_esMenu.SelectedValue
        End If
        objRegistro.a_str_nombreControl = Me.txt_nombreControl.Text
        objRegistro.a_str_nombreComando = Me.txt_nombreComando.Text
        ' An empty orden keeps the stored value; any other text is converted implicitly to the
        ' integer property.
        If Me.txt_orden.Text <> "" Then
            objRegistro.a_int_orden = Me.txt_orden.Text
        End If

        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' New records are inserted with the licence and current company from samm_web.web;
            ' existing ones are only updated.
            str_para_resultado = objRegistro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            str_para_resultado = objRegistro.f_strActualizar(Nothing)
        End If

        ' A non-empty result is the data layer's error text, appended to the resource message in
        ' the thrown exception.
        If str_para_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_para_resultado)
        End If

        ' After an insert the record carries its new id, which is stored so a later save updates
        ' the record instead of inserting again.
        Me.a_int_idRegistroSeleccionado = objRegistro.a_int_id

        ' With an "nx" parameter, the opening window receives the new id plus the name of its
        ' s_busquedaAvanzada_ function to call, with nx JavaScript-encoded; for example, nx "tipo"
        ' and id 42 yield capturarNuevoID('42','s_busquedaAvanzada_tipo()'). In both branches the
        ' window then closes.
        If Request.QueryString("nx") <> "" Then
            DirectCast(Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            DirectCast(Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' Restyles the inputs for whatever state the form is in after saving.
        Call s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Builds a SQL condition that starts with "1=1" so that every criterion can be appended
    ''' uniformly with " and ". Empty fields and -1 lookups add nothing, and all filled criteria are
    ''' combined with AND.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_para_resultado As String = "1=1"

        'Campos de texto General
        If (Me.txt_funcionalidad.Text <> "") Then
            ' Text criteria become contains-matches, with single quotes doubled so the value stays
            ' inside the literal: O'Neil becomes [funcionalidad] like '%O''Neil%'.
            str_para_resultado += " and [funcionalidad] like '%" & Replace(Me.txt_funcionalidad.Text, "'", "''") & "%'"
        End If

        If (Me.txt_funcionalidad_codigo.Text <> "") Then
            str_para_resultado += " and [funcionalidad_codigo] like '%" & Replace(Me.txt_funcionalidad_codigo.Text, "'", "''") & "%'"
        End If

        If Me.bus_funcionalidad.ValorSeleccionado <> -1 Then
            ' Lookup criteria compare ids exactly, with the number appended without quotes.
            str_para_resultado += " and [id_funcionalidad] =" & Me.bus_funcionalidad.ValorSeleccionado
        End If

        If Me.bus_tipoFuncionalidad.ValorSeleccionado <> -1 Then
            str_para_resultado += " and [id_tipoFuncionalidad] =" & Me.bus_tipoFuncionalidad.ValorSeleccionado
        End If

        If (Me.txt_urlImagen.Text <> "") Then
            str_para_resultado += " and [urlImagen] like '%" & Replace(Me.txt_urlImagen.Text, "'", "''") & "%'"
        End If

        If (Me.txt_urlFormulario.Text <> "") Then
            str_para_resultado += " and [urlFormulario] like '%" & Replace(Me.txt_urlFormulario.Text, "'", "''") & "%'"
        End If

        If (Me.txt_targetUrl.Text <> "") Then
            str_para_resultado += " and [targetUrl] like '%" & Replace(Me.txt_targetUrl.Text, "'", "''") & "%'"
        End If

        If (Me.txt_url.Texto <> "") Then
            str_para_resultado += " and [url] like '%" & Replace(Me.txt_url.Texto, "'", "''") & "%'"
        End If

        If (Me.txt_toolTip.Texto <> "") Then
            str_para_resultado += " and [toolTip] like '%" & Replace(Me.txt_toolTip.Texto, "'", "''") & "%'"
        End If

        If (Me.rbl_esMenu.SelectedValue <> "") Then
            ' The list value "1" or "0" is appended as a bare number.
            str_para_resultado += " and [esMenu] = " & Me.rbl_esMenu.SelectedValue
        End If

        If (Me.txt_nombreControl.Text <> "") Then
            str_para_resultado += " and [nombreControl] like '%" & Replace(Me.txt_nombreControl.Text, "'", "''") & "%'"
        End If

        If (Me.txt_nombreComando.Text <> "") Then
            str_para_resultado += " and [nombreComando] like '%" & Replace(Me.txt_nombreComando.Text, "'", "''") & "%'"
        End If

        If (Me.txt_orden.Text <> "") Then
            ' In search mode txt_orden is the lower bound and txt_orden_bus the upper one; Val
            ' keeps the leading number, so "5" and "10" give " and [orden] >= 5 and [orden] <=
            ' 10".
            str_para_resultado += " and [orden] >= " & Val(Me.txt_orden.Text)
        End If

        If (Me.txt_orden_bus.Text <> "") Then
            str_para_resultado += " and [orden] <= " & Val(Me.txt_orden_bus.Text)
        End If

        Return str_para_resultado
    End Function

    ''' <summary>
    ''' Each field shows its help text from res_campoAyuda on click or focus, and hides the balloon
    ''' on blur or on the first keypress; the custom lookup and text controls take the text through
    ''' their own properties instead.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        Me.txt_funcionalidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_funcionalidad & "')"
        Me.txt_funcionalidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_funcionalidad & "')"
        Me.txt_funcionalidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_funcionalidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_funcionalidad_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_funcionalidad_codigo & "')"
        Me.txt_funcionalidad_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_funcionalidad_codigo & "')"
        Me.txt_funcionalidad_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_funcionalidad_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.bus_funcionalidad.textoBocadillo = Resources.res_campoAyuda.gui_funcionalidad_id_funcionalidad
        Me.bus_tipoFuncionalidad.textoBocadillo = Resources.res_campoAyuda.gui_funcionalidad_id_tipofuncionalidad
        Me.txt_urlImagen.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_urlimagen & "')"
        Me.txt_urlImagen.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_urlimagen & "')"
        Me.txt_urlImagen.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_urlImagen.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_urlFormulario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_urlformulario & "')"
        Me.txt_urlFormulario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_urlformulario & "')"
        Me.txt_urlFormulario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_urlFormulario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_targetUrl.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_targeturl & "')"
        Me.txt_targetUrl.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_targeturl & "')"
        Me.txt_targetUrl.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_targetUrl.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_url.TextoBocadillo = Resources.res_campoAyuda.gui_funcionalidad_url
        Me.txt_toolTip.TextoBocadillo = Resources.res_campoAyuda.gui_funcionalidad_tooltip
        Me.rbl_esMenu.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_esmenu & "')"
        Me.rbl_esMenu.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_esmenu & "')"
        ' The radio list has no blur or keypress hiding; instead the document mousedown handler is
        ' removed while the pointer is over the list and restored to ocultar_bocadillo when it
        ' leaves, so clicking an option does not close its own balloon.
        Me.rbl_esMenu.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_esMenu.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        Me.txt_nombreControl.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_nombrecontrol & "')"
        Me.txt_nombreControl.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_nombrecontrol & "')"
        Me.txt_nombreControl.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_nombreControl.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_nombreComando.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_nombrecomando & "')"
        Me.txt_nombreComando.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_nombrecomando & "')"
        Me.txt_nombreComando.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_nombreComando.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        '---CAMPOS NUMERICOS----------------------------------
        Me.txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_orden & "')"
        Me.txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_funcionalidad_orden & "')"
        Me.txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Only the handlers that show the balloon are blanked; the onblur and onkeypress handlers, and
    ''' the radio list's mouse handlers, stay attached and can still only hide it.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        Me.txt_funcionalidad.Attributes("onclick") = ""
        Me.txt_funcionalidad.Attributes("onfocus") = ""
        Me.txt_funcionalidad_codigo.Attributes("onclick") = ""
        Me.txt_funcionalidad_codigo.Attributes("onfocus") = ""
        Me.bus_funcionalidad.textoBocadillo = ""
        Me.bus_tipoFuncionalidad.textoBocadillo = ""
        Me.txt_urlImagen.Attributes("onclick") = ""
        Me.txt_urlImagen.Attributes("onfocus") = ""
        Me.txt_urlFormulario.Attributes("onclick") = ""
        Me.txt_urlFormulario.Attributes("onfocus") = ""
        Me.txt_targetUrl.Attributes("onclick") = ""
        Me.txt_targetUrl.Attributes("onfocus") = ""
        Me.txt_url.TextoBocadillo = ""
        Me.txt_toolTip.TextoBocadillo = ""
        Me.rbl_esMenu.Attributes("onclick") = ""
        Me.rbl_esMenu.Attributes("onfocus") = ""
        Me.txt_nombreControl.Attributes("onclick") = ""
        Me.txt_nombreControl.Attributes("onfocus") = ""
        Me.txt_nombreComando.Attributes("onclick") = ""
        Me.txt_nombreComando.Attributes("onfocus") = ""
        '--- CAMPOS NUMERICOS --------------
        Me.txt_orden.Attributes("onclick") = ""
        Me.txt_orden.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Turns the single orden box into a range by showing the from/to captions and the second box
    ''' that f_str_obtenerFiltro reads as the upper bound.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_orden_busDesde.Text = Resources.res_controles.desde
        lbl_orden_busA.Text = Resources.res_controles.a
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the range parts so that the view and edit states show only the single orden value.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Makes the type lookup required within the "form" validation group, which applies only while
    ''' editing.
    ''' </summary>
    Private Sub s_controlesEdicion()
        Me.bus_tipoFuncionalidad.a_str_grupoValidacion = "form"
        Me.bus_tipoFuncionalidad.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' Removes the requirement so searching or viewing with no type selected does not fail
    ''' validation.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        Me.bus_tipoFuncionalidad.a_bln_obligatorio = False
    End Sub

End Class
End Namespace
