' Edits and searches cargo records through a user control whose behavior depends on the inherited
' form state a_enu_estadoFormulario. s_enlazar loads a record into text boxes and yes/no radio
' lists and chooses the state, and s_cambiarEstadoControles restyles the controls and turns on the
' edit validator or the range-search controls for that state. The save button either stores the
' record through capadatos.samm_datos.seg_cargo and raises OnActualizaGrilla with
' "guardarRegistro", or, in search state, raises it with "ActualizaGrilla" and the filter text
' from f_str_obtenerFiltro. A checkbox adds or clears client-side help bubbles on every field.
Imports System.Globalization
Imports Newtonsoft.Json.Linq
Imports System.Data.Common

Namespace samm_componentes
Partial Class controles_seg_seg_cargo
    Inherits website.samm_web.formularioASCX
    ''' <summary>
    ''' General del formulario
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Metodos generador"

#Region "Overrides"

    ''' <summary>
    ''' Eventos personalizados de la página
    ''' </summary>
    ''' <remarks>Aqui debes inicializar controles la primer vez que cargue la página así, por ejemplo: Llenar combos, Limpiar controles, cargar funciones javascript</remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        ' Label and validator texts are assigned only on the first request, not on postbacks.
        If Not Page.IsPostBack Then
            s_inicializarControles()
        End If


    End Sub


    ''' <summary>
    ''' Does nothing unless the state is nuevo, duplicar or buscar.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Saves first; if s_guardarFormulario throws, the grid event and the panel refresh below
        ' are skipped.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' Expects the master page to hold an UpdatePanel with id upp_barra.
            DirectCast(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' In search state nothing is saved; the WHERE-style filter travels as the command
            ' argument.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If


    End Sub


    ''' <summary>
    ''' Adds or clears the client-side help handlers set up by the two methods below.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If


    End Sub

#End Region

#Region "Metodos"


    Public Sub s_inicializarControles()

        'Asignación de textos etiquetados
        lbl_cargo.Text = Resources.res_metadata.seg_cargo_cargo
        lbl_cargo_codigo.Text = Resources.res_metadata.seg_cargo_cargo_codigo
        lbl_esTecnico.Text = Resources.res_metadata.seg_cargo_estecnico
        lbl_esComercial.Text = Resources.res_metadata.seg_cargo_escomercial
        lbl_esCoordinador.Text = Resources.res_metadata.seg_cargo_escoordinador
        ' Unlike the other labels, this text is looked up by resource file name and key instead of
        ' a typed resource property.
        lbl_esAdministrativo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_esadministrativo")
        lbl_valorHora.Text = Resources.res_metadata.seg_cargo_valorhora


        'Se asigna el texto del validador del formulario
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios


    End Sub


    ''' <summary>
    ''' Cambiamos los estados de los contoles
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base class runs first; this override then applies per-state styling on top of it.
        MyBase.s_cambiarEstadoControles()

        ' Show state makes the fields read-only in look ("_blo" classes), hides the range controls
        ' and disables the required validator.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.mostrar Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_cargo.CssClass = "txt_formulario_blo"
            txt_cargo_codigo.CssClass = "txt_formulario_blo"
            rbl_esTecnico.CssClass = "rbl_blo"
            rbl_esComercial.CssClass = "rbl_blo"
            rbl_esCoordinador.CssClass = "rbl_blo"
            rbl_esAdministrativo.CssClass = "rbl_blo"
            txt_valorHora.CssClass = "txt_precio_blo"

        End If

        ' Search state clears the fields so a search starts empty, shows the upper-bound box for
        ' the hourly value, and allows only the current culture's currency decimal separator as an
        ' extra character.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_cargo.CssClass = "txt_formulario_bus"
            txt_cargo_codigo.CssClass = "txt_formulario_bus"
            rbl_esTecnico.CssClass = "rbl_bus"
            rbl_esComercial.CssClass = "rbl_bus"
            rbl_esCoordinador.CssClass = "rbl_bus"
            rbl_esAdministrativo.CssClass = "rbl_bus"
            txt_valorHora.CssClass = "txt_precio_bus"
            ftb_valorHora.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        ' New and duplicate states, which s_enlazar also uses for editing, turn on the required
        ' check for cargo and take the allowed characters from the application.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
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

        ' When the allowed character is exactly a comma (for example in search state under a
        ' culture that uses a decimal comma), a keypress handler is added; establecerToolTipAyuda
        ' later overwrites this same onkeypress attribute.
        If ftb_valorHora.ValidChars = "," Then
            txt_valorHora.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

    End Sub


    ''' <summary>
    ''' Limpia los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        ' Radio lists are reset to no value; an empty SelectedValue is what the save and filter
        ' code treat as not chosen.
        txt_cargo.Text = ""
        txt_cargo_codigo.Text = ""
        rbl_esTecnico.SelectedValue = vbNullString
        rbl_esComercial.SelectedValue = vbNullString
        rbl_esCoordinador.SelectedValue = vbNullString
        rbl_esAdministrativo.SelectedValue = vbNullString
        txt_valorHora.Text = ""


    End Sub


    ''' <summary>
    ''' Al establecer el formulario en el modo activo, el cursor se pone en el campo indicado
    ''' </summary>
    Public Overrides Sub Focus()

        MyBase.Focus()

        ' Places the browser cursor in the cargo box, using the rendered client id.
        SetFocus(txt_cargo.ClientID)

    End Sub


    ''' <summary>
    ''' Establece el nuevo registro a cargar
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        Dim lo_seg_cargo As capadatos.samm_datos.seg_cargo

        ' Ids of zero or below leave the form and its state unchanged.
        If p_int_idRegistro > 0 Then

            lo_seg_cargo = New capadatos.samm_datos.seg_cargo(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            ' This id decides later whether s_guardarFormulario inserts (0) or updates (greater
            ' than 0).
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = lo_seg_cargo.f_str_getUid()
            ' Editability is decided from the record uid and the table name; when the record is
            ' not editable, f_str_enlazarAuxiliares is called on it.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(lo_seg_cargo.f_str_getUid(), "seg_cargo")
            If Not m_bol_registroEditable Then
                lo_seg_cargo.f_str_enlazarAuxiliares()
            End If

            'el formulario ha de ser precargado con los datos del regisro.
            txt_cargo.Text = lo_seg_cargo.a_str_cargo
            txt_cargo_codigo.Text = lo_seg_cargo.a_str_cargo_codigo

            ' Booleans map to list values "1" and "0", the same values CBool reads back on save
            ' and the filter appends unquoted.
            If lo_seg_cargo.a_bol_esTecnico Then
                rbl_esTecnico.SelectedValue = "1"
            Else
                rbl_esTecnico.SelectedValue = "0"
            End If

            If lo_seg_cargo.a_bol_esComercial Then
                rbl_esComercial.SelectedValue = "1"
            Else
                rbl_esComercial.SelectedValue = "0"
            End If

            If lo_seg_cargo.a_bol_esCoordinador Then
                rbl_esCoordinador.SelectedValue = "1"
            Else
                rbl_esCoordinador.SelectedValue = "0"
            End If

            If lo_seg_cargo.a_bol_esAdministrativo Then
                rbl_esAdministrativo.SelectedValue = "1"
            Else
                rbl_esAdministrativo.SelectedValue = "0"
            End If

            ' Shown as currency in the current culture, so 12.5 appears as 12.50 with the
            ' culture's currency symbol and separators.
            txt_valorHora.Text = String.Format("{0:C}", lo_seg_cargo.a_dbl_valorHora)

            ' An editable record opens in nuevo state when the user may edit, so saving goes
            ' through the same path as creation; otherwise it opens read-only in mostrar.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.mostrar
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.mostrar
            End If

        End If

    End Sub


    ''' <summary>
    ''' Guarda el formulario
    ''' </summary>
    Public Sub s_guardarFormulario()

        ' Built from the selected id, so id 0 gives an object for a new record and any other id a
        ' loaded one.
        Dim lo_seg_cargo As New capadatos.samm_datos.seg_cargo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim lo_str_error As String = ""

        lo_seg_cargo.a_str_cargo = txt_cargo.Text
        lo_seg_cargo.a_str_cargo_codigo = txt_cargo_codigo.Text
        ' An empty selection leaves the object's current value untouched; "1" becomes True and "0"
        ' False.
        If rbl_esTecnico.SelectedValue <> vbNullString Then lo_seg_cargo.a_bol_esTecnico = CBool(rbl_esTecnico.SelectedValue)
        If rbl_esComercial.SelectedValue <> vbNullString Then lo_seg_cargo.a_bol_esComercial = CBool(rbl_esComercial.SelectedValue)
        If rbl_esCoordinador.SelectedValue <> vbNullString Then lo_seg_cargo.a_bol_esCoordinador = CBool(rbl_esCoordinador.SelectedValue)
        If rbl_esAdministrativo.SelectedValue <> vbNullString Then lo_seg_cargo.a_bol_esAdministrativo = CBool(rbl_esAdministrativo.SelectedValue)
        ' An empty hourly value is stored as 0; otherwise the text is converted with CDbl.
        If txt_valorHora.Text <> "" Then lo_seg_cargo.a_dbl_valorHora = CDbl(txt_valorHora.Text) Else lo_seg_cargo.a_dbl_valorHora = 0

        If a_int_idRegistroSeleccionado = 0 Then
            ' Insert path, using the current license and company.
            lo_str_error = lo_seg_cargo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
            ' Only after a successful insert in duplicate state are the linked rows of the record
            ' a_int_idRegistroDuplicar copied to the new id.
            If lo_str_error = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("seg_cargo", a_int_idRegistroDuplicar, lo_seg_cargo.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("seg_cargo"), samm_web.web.f_str_licencia(True))
            End If
        Else
            ' Update path for an existing record.
            lo_str_error = lo_seg_cargo.f_strActualizar(Nothing)
        End If


        If lo_str_error <> "" Then
            ' A non-empty error text becomes an exception with the save-error prefix, which also
            ' stops imbGuardar_Click before it refreshes the grid.
            Throw New Exception(Resources.res_mensajes.errorGuardar & lo_str_error)
        Else
            ' After an insert the object carries its new id; for example 0 becomes 57, so the form
            ' now points at 57 and the next save updates instead of inserting again.
            If a_int_idRegistroSeleccionado <> lo_seg_cargo.a_int_id Then
                a_int_idRegistroSeleccionado = lo_seg_cargo.a_int_id
                ' Controls are reapplied for the new selected record.
                s_cambiarEstadoControles()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Obtiene el filtro para la consulta de datos del formulario de búsqueda
    ''' </summary>
    ''' <returns>Retorna un string con el strSql</returns>
    Public Overrides Function f_str_obtenerFiltro() As String

        ' Starts with "1=1" so that each condition can be appended with " and "; for example cargo
        ' "d'obra" with esTecnico "1" gives "1=1 and [cargo] like '%d''obra%' and [esTecnico] =
        ' 1".
        Dim lo_str_filtro As String = "1=1"
        Dim lo_dbl_valor As Double

        If txt_cargo.Text <> "" Then
            ' Single quotes are doubled so they stay inside the quoted pattern.
            lo_str_filtro = lo_str_filtro & " and [cargo] like '%" & txt_cargo.Text.Replace("'", "''") & "%'"
        End If
        If txt_cargo_codigo.Text <> "" Then
            lo_str_filtro = lo_str_filtro & " and [cargo_codigo] like '%" & txt_cargo_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' An unselected list adds no condition.
        If rbl_esTecnico.SelectedValue <> "" Then
            lo_str_filtro = lo_str_filtro & " and [esTecnico] = " & rbl_esTecnico.SelectedValue
        End If
        If rbl_esComercial.SelectedValue <> "" Then
            lo_str_filtro = lo_str_filtro & " and [esComercial] = " & rbl_esComercial.SelectedValue
        End If
        If rbl_esCoordinador.SelectedValue <> "" Then
            lo_str_filtro = lo_str_filtro & " and [esCoordinador] = " & rbl_esCoordinador.SelectedValue
        End If
        If rbl_esAdministrativo.SelectedValue <> "" Then
            lo_str_filtro = lo_str_filtro & " and [esAdministrativo] = " & rbl_esAdministrativo.SelectedValue
        End If
        ' The main value box is the lower bound; text that fails to parse as currency in the
        ' current culture adds no condition.
        If txt_valorHora.Text <> "" AndAlso Double.TryParse(txt_valorHora.Text, NumberStyles.Currency, CultureInfo.CurrentCulture, lo_dbl_valor) Then
            ' Written with the invariant culture, so a value typed as "1.234,50" under a
            ' decimal-comma culture ends up as 1234.5.
            lo_str_filtro = lo_str_filtro & " and [valorHora] >= " & lo_dbl_valor.ToString(CultureInfo.InvariantCulture)
        End If
        ' Upper bound, from the box shown only in search state; lo_dbl_valor is reused for it.
        If txt_valorHora_bus.Text <> "" AndAlso Double.TryParse(txt_valorHora_bus.Text, NumberStyles.Currency, CultureInfo.CurrentCulture, lo_dbl_valor) Then
            lo_str_filtro = lo_str_filtro & " and [valorHora] <= " & lo_dbl_valor.ToString(CultureInfo.InvariantCulture)
        End If

        Return lo_str_filtro

    End Function


    ''' <summary>
    ''' Click and focus show the field's help text in a bubble; text boxes hide it on blur or
    ''' keypress, while radio lists toggle document.onmousedown on mouse over and out so that
    ''' clicking inside a list keeps the bubble open.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_cargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_cargo & "')"
        txt_cargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_cargo & "')"
        txt_cargo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cargo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_cargo_codigo & "')"
        txt_cargo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_cargo_codigo & "')"
        txt_cargo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_esTecnico.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_estecnico & "')"
        rbl_esTecnico.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_estecnico & "')"
        rbl_esTecnico.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esTecnico.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_esComercial.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_escomercial & "')"
        rbl_esComercial.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_escomercial & "')"
        rbl_esComercial.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esComercial.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_esCoordinador.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_escoordinador & "')"
        rbl_esCoordinador.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_escoordinador & "')"
        rbl_esCoordinador.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esCoordinador.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' Help text for this field is looked up by resource file name and key, like its label.
        rbl_esAdministrativo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_cargo_esadministrativo") & "')"
        rbl_esAdministrativo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_cargo_esadministrativo") & "')"
        rbl_esAdministrativo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esAdministrativo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_valorHora.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_valorhora & "')"
        txt_valorHora.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_cargo_valorhora & "')"
        txt_valorHora.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' Replaces any pulsaNumero keypress handler set by s_cambiarEstadoControles.
        txt_valorHora.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub


    ''' <summary>
    ''' Only the click and focus handlers are cleared; the blur, keypress and mouse over or out
    ''' handlers stay in place.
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

        rbl_esAdministrativo.Attributes("onclick") = ""
        rbl_esAdministrativo.Attributes("onfocus") = ""

        txt_valorHora.Attributes("onclick") = ""
        txt_valorHora.Attributes("onfocus") = ""

    End Sub


#Region "metodos propios"


    ''' <summary>
    ''' Turns the hourly value into a range: "from" and "to" labels plus a second box for the upper
    ''' bound.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_valorHora_busDesde.Text = Resources.res_controles.desde
        lbl_valorHora_busA.Text = Resources.res_controles.a

        lbl_valorHora_busDesde.Visible = True
        lbl_valorHora_busA.Visible = True
        txt_valorHora_bus.Visible = True

    End Sub


    ''' <summary>
    ''' Hides the range controls again outside search state.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        lbl_valorHora_busDesde.Visible = False
        lbl_valorHora_busA.Visible = False
        txt_valorHora_bus.Visible = False

    End Sub


    ''' <summary>
    ''' Cargo becomes required: it joins the "form" validation group and its required validator is
    ''' enabled.
    ''' </summary>
    Private Sub s_controlesEdicion()

        txt_cargo.ValidationGroup = "form"
        rfv_cargo.Enabled = True

    End Sub


    ''' <summary>
    ''' Disables the cargo required check in show and search states, so an empty cargo does not
    ''' block a search.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        rfv_cargo.Enabled = False


    End Sub


#End Region

#End Region

#End Region


End Class
End Namespace
