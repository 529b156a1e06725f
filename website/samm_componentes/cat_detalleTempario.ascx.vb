' Drives a user control that shows, creates, duplicates and searches cat_detalleTempario records,
' changing its behaviour with the base class's a_enu_estadoFormulario. s_enlazar loads a record by
' id into the text boxes and bus_ lookup controls and chooses the state. s_cambiarEstadoControles
' then restyles the fields for that state. imbGuardar_Click either saves through
' s_guardarFormulario or builds a SQL filter with f_str_obtenerFiltro, and hands the result to the
' host through OnActualizaGrilla. In every lookup control -1 means no selection, and the *_bus
' boxes hold the upper bound of numeric ranges in search mode.
Imports Microsoft.VisualBasic

Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web.web

Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Globalization

Namespace samm_componentes
Partial Class controles_seg_cat_detalleTempario
    Inherits website.samm_web.formularioASCX

    'variables globales
    Private m_bol_registroEditable As Boolean

    'métodos
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Captions, allowed characters and key handlers are set only on the first request; later
        ' postbacks rely on view state to keep them.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' Nuevo and duplicar both go through s_guardarFormulario, which inserts when no record is
        ' selected and updates otherwise. Buscar passes the filter text as the command argument.
        ' Any other state, such as ver, does nothing. If saving throws, the grid event and panel
        ' refresh are skipped.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            'el formulario está en modo insertar
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Re-renders the master page's upp_barra update panel in this partial postback;
            ' DirectCast throws if that control is missing or is not an UpdatePanel.
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            'el formulario está en modo de búsqueda
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' The checkbox toggles the field-help bubbles. The numeric boxes' onkeypress is
        ' overwritten while help is on, so switching help changes their key handling too.
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Fills the captions from resources and prepares the numeric boxes. Page_Load calls it only on
    ''' the first request.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_detalleTempario.Text = Resources.res_metadata.cat_detalletempario_detalletempario
        lbl_detalleTempario_codigo.Text = Resources.res_metadata.cat_detalletempario_detalletempario_codigo
        lbl_id_catalogo.Text = Resources.res_metadata.cat_detalletempario_id_catalogo
        lbl_id_catalogo_tempario.Text = Resources.res_metadata.cat_detalletempario_id_catalogo_tempario
        lbl_id_pruebaCheckList.Text = Resources.res_metadata.cat_detalletempario_id_pruebachecklist
        lbl_id_Sistema.Text = Resources.res_metadata.cat_detalletempario_id_sistema
        lbl_id_detalleTempario_padre.Text = Resources.res_metadata.cat_detalletempario_id_detalletempario_padre
        lbl_cantidadEstandar.Text = Resources.res_metadata.cat_detalletempario_cantidadestandar
        ' ValidChars takes the current culture's decimal separator. Under a culture with ',' the
        ' box accepts commas, and pulsaNumero is also attached to key presses.
        ftb_cantidadEstandar.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_cantidadEstandar.ValidChars = "," Then
            txt_cantidadEstandar.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_orden.Text = Resources.res_metadata.cat_detalletempario_orden
        lbl_cantidadTropicalizada.Text = Resources.res_metadata.cat_detalletempario_cantidadtropicalizada
        ftb_cantidadTropicalizada.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_cantidadTropicalizada.ValidChars = "," Then
            txt_cantidadTropicalizada.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base class runs first. After that only the block matching the current state applies its
    ''' CSS suffix: _blo for ver, _bus for buscar, and plain names for nuevo or duplicar.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.ver Then
            s_ocultarControlesBusqueda()
            txt_detalleTempario.CssClass = "txt_formulario_blo"
            txt_detalleTempario_codigo.CssClass = "txt_formulario_blo"

            bus_catalogo.CssClass = "_blo"
            bus_catalogo_tempario.CssClass = "_blo"
            bus_pruebaCheckList.CssClass = "_blo"
            bus_Sistema.CssClass = "_blo"
            bus_detalleTempario_padre.CssClass = "_blo"

            txt_cantidadEstandar.CssClass = "txt_numero_blo"
            txt_orden.CssClass = "txt_entero_blo"
            txt_cantidadTropicalizada.CssClass = "txt_numero_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            ' Clearing happens before the range boxes appear, so a search starts from empty
            ' criteria rather than the last record shown.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_detalleTempario.CssClass = "txt_formulario_bus"
            txt_detalleTempario_codigo.CssClass = "txt_formulario_bus"

            bus_catalogo.CssClass = "_bus"
            bus_catalogo_tempario.CssClass = "_bus"
            bus_pruebaCheckList.CssClass = "_bus"
            bus_Sistema.CssClass = "_bus"
            bus_detalleTempario_padre.CssClass = "_bus"

            txt_cantidadEstandar.CssClass = "txt_numero_bus"
            txt_orden.CssClass = "txt_entero_bus"
            txt_cantidadTropicalizada.CssClass = "txt_numero_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            ' The range boxes are hidden again, so f_str_obtenerFiltro is the only code that reads
            ' them.
            s_ocultarControlesBusqueda()
            txt_detalleTempario.CssClass = "txt_formulario"
            txt_detalleTempario_codigo.CssClass = "txt_formulario"

            bus_catalogo.CssClass = ""
            bus_catalogo_tempario.CssClass = ""
            bus_pruebaCheckList.CssClass = ""
            bus_Sistema.CssClass = ""
            bus_detalleTempario_padre.CssClass = ""

            txt_cantidadEstandar.CssClass = "txt_numero"
            txt_orden.CssClass = "txt_entero"
            txt_cantidadTropicalizada.CssClass = "txt_numero"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        ' Each lookup control is reset through its own s_limpiar. The *_bus upper-bound boxes are
        ' left as they are.
        txt_detalleTempario.Text = ""
        txt_detalleTempario_codigo.Text = ""
        bus_catalogo.s_limpiar()
        bus_catalogo_tempario.s_limpiar()
        bus_pruebaCheckList.s_limpiar()
        bus_Sistema.s_limpiar()
        bus_detalleTempario_padre.s_limpiar()
        txt_cantidadEstandar.Text = ""
        txt_orden.Text = ""
        txt_cantidadTropicalizada.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Sends focus to the description box by its client id after the base focus logic runs.
        SetFocus(txt_detalleTempario.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or below leave the form untouched. Otherwise the record is loaded for the
    ''' current user, and its id and uid are stored in the base class for later saves.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim l_obj_detalleTempario As New cat_detalleTempario(p_int_idRegistro, f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_obj_detalleTempario.f_str_getUid()

            ' Whether the record may be edited is decided from its uid and the table name. The
            ' answer is kept in m_bol_registroEditable and steers every branch below.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_detalleTempario")

            ' Only read-only records load their auxiliary description texts. Editable ones let the
            ' lookup controls resolve their own text from ValorSeleccionado.
            If Not m_bol_registroEditable Then
                l_obj_detalleTempario.f_str_enlazarAuxiliares()
            End If

            txt_detalleTempario.Text = l_obj_detalleTempario.a_str_detalleTempario
            txt_detalleTempario_codigo.Text = l_obj_detalleTempario.a_str_detalleTempario_codigo
            ' For editable records the lookup gets the id and its text is cleared. For read-only
            ' records only the loaded description is shown, and ValorSeleccionado keeps whatever
            ' it held before.
            If m_bol_registroEditable Then
                bus_catalogo.ValorSeleccionado = l_obj_detalleTempario.a_int_id_catalogo
                bus_catalogo.a_str_texto = ""
            Else
                bus_catalogo.a_str_texto = l_obj_detalleTempario.a_str_catalogo_aux
            End If
            If m_bol_registroEditable Then
                bus_catalogo_tempario.ValorSeleccionado = l_obj_detalleTempario.a_int_id_catalogo_tempario
                bus_catalogo_tempario.a_str_texto = ""
            Else
                bus_catalogo_tempario.a_str_texto = l_obj_detalleTempario.a_str_catalogo_tempario_aux
            End If
            If m_bol_registroEditable Then
                bus_pruebaCheckList.ValorSeleccionado = l_obj_detalleTempario.a_int_id_pruebaCheckList
                bus_pruebaCheckList.a_str_texto = ""
            Else
                bus_pruebaCheckList.a_str_texto = l_obj_detalleTempario.a_str_pruebaCheckList_aux
            End If
            If m_bol_registroEditable Then
                bus_Sistema.ValorSeleccionado = l_obj_detalleTempario.a_int_id_Sistema
                bus_Sistema.a_str_texto = ""
            Else
                bus_Sistema.a_str_texto = l_obj_detalleTempario.a_str_Sistema_aux
            End If
            If m_bol_registroEditable Then
                bus_detalleTempario_padre.ValorSeleccionado = l_obj_detalleTempario.a_int_id_detalleTempario_padre
                bus_detalleTempario_padre.a_str_texto = ""
            Else
                bus_detalleTempario_padre.a_str_texto = l_obj_detalleTempario.a_str_detalleTempario_padre_aux
            End If
            ' The F format uses the current culture, so 3.5 shows as "3.50" under en-US and "3,50"
            ' under es-ES. That matches what CDbl accepts when the form is saved.
            txt_cantidadEstandar.Text = String.Format("{0:F}", l_obj_detalleTempario.a_dbl_cantidadEstandar)
            ' The integer is converted to text implicitly.
            txt_orden.Text = l_obj_detalleTempario.a_int_orden
            txt_cantidadTropicalizada.Text = String.Format("{0:F}", l_obj_detalleTempario.a_dbl_cantidadTropicalizada)

            ' The stored id is always positive at this point. An editable record the user may edit
            ' therefore enters nuevo, the state whose save path updates the record. All other
            ' records open in ver.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.ver
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.ver
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts from the selected id, where 0 builds a new object, and copies every field into it.
    ''' Lookups set to -1 and empty numeric boxes keep the object's value or become 0, respectively.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim l_obj_detalleTempario As New cat_detalleTempario(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim l_str_error As String = ""

        l_obj_detalleTempario.a_str_detalleTempario = txt_detalleTempario.Text
        l_obj_detalleTempario.a_str_detalleTempario_codigo = txt_detalleTempario_codigo.Text
        ' Lookups with no selection (-1) are not written, so the value already in the loaded
        ' object is kept.
        If bus_catalogo.ValorSeleccionado <> -1 Then l_obj_detalleTempario.a_int_id_catalogo = bus_catalogo.ValorSeleccionado
        If bus_catalogo_tempario.ValorSeleccionado <> -1 Then l_obj_detalleTempario.a_int_id_catalogo_tempario = bus_catalogo_tempario.ValorSeleccionado
        If bus_pruebaCheckList.ValorSeleccionado <> -1 Then l_obj_detalleTempario.a_int_id_pruebaCheckList = bus_pruebaCheckList.ValorSeleccionado
        If bus_Sistema.ValorSeleccionado <> -1 Then l_obj_detalleTempario.a_int_id_Sistema = bus_Sistema.ValorSeleccionado
        If bus_detalleTempario_padre.ValorSeleccionado <> -1 Then l_obj_detalleTempario.a_int_id_detalleTempario_padre = bus_detalleTempario_padre.ValorSeleccionado
        ' Empty text becomes 0. Otherwise CDbl parses with the current culture, so "2,5" under
        ' es-ES gives 2.5, and text that cannot be parsed throws before anything is stored.
        If txt_cantidadEstandar.Text <> "" Then l_obj_detalleTempario.a_dbl_cantidadEstandar = CDbl(txt_cantidadEstandar.Text) Else l_obj_detalleTempario.a_dbl_cantidadEstandar = 0
        If txt_orden.Text <> "" Then l_obj_detalleTempario.a_int_orden = CInt(txt_orden.Text) Else l_obj_detalleTempario.a_int_orden = 0
        If txt_cantidadTropicalizada.Text <> "" Then l_obj_detalleTempario.a_dbl_cantidadTropicalizada = CDbl(txt_cantidadTropicalizada.Text) Else l_obj_detalleTempario.a_dbl_cantidadTropicalizada = 0
        ' Id 0 means insert, using the licence and the current company. Any other id updates the
        ' loaded record.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            l_str_error = l_obj_detalleTempario.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            If l_str_error = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                ' When duplicating, after a successful insert, rows in intermediate tables are
                ' copied from a_int_idRegistroDuplicar to the new record's id.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_detalleTempario", Me.a_int_idRegistroDuplicar, l_obj_detalleTempario.a_int_id, f_int_usuarioActual(), f_str_empresaActual("cat_detalleTempario"), f_str_licencia(True))
            End If
        Else
            l_str_error = l_obj_detalleTempario.f_strActualizar(Nothing)
        End If

        ' A non-empty error string becomes an exception prefixed with the resource message. The
        ' caller then stops before refreshing the grid.
        If l_str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_error)
        Else
            ' After an insert the new id, say 57, replaces 0. Later saves then update record 57,
            ' and the controls are restyled for the current state.
            If Me.a_int_idRegistroSeleccionado <> l_obj_detalleTempario.a_int_id Then
                Me.a_int_idRegistroSeleccionado = l_obj_detalleTempario.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so that each criterion can be appended as " and ...". With no criteria the
    ''' whole table matches. Lookups at -1 and empty boxes add nothing.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String = "1=1"
        Dim l_str_numero As String

        If txt_detalleTempario.Text <> "" Then
            ' Text is matched as a substring, with single quotes doubled to stay inside the SQL
            ' literal. For example, a'b gives "[detalleTempario] like '%a''b%'".
            l_str_filtro += " and [detalleTempario] like '%" & txt_detalleTempario.Text.Replace("'", "''") & "%'"
        End If
        If txt_detalleTempario_codigo.Text <> "" Then
            l_str_filtro += " and [detalleTempario_codigo] like '%" & txt_detalleTempario_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_catalogo.ValorSeleccionado <> -1 Then
            ' Lookup ids are numeric and are concatenated without quotes.
            l_str_filtro += " and [id_catalogo] =" & bus_catalogo.ValorSeleccionado
        End If
        If bus_catalogo_tempario.ValorSeleccionado <> -1 Then
            l_str_filtro += " and [id_catalogo.tempario] =" & bus_catalogo_tempario.ValorSeleccionado
        End If
        If bus_pruebaCheckList.ValorSeleccionado <> -1 Then
            l_str_filtro += " and [id_pruebaCheckList] =" & bus_pruebaCheckList.ValorSeleccionado
        End If
        If bus_Sistema.ValorSeleccionado <> -1 Then
            l_str_filtro += " and [id_Sistema] =" & bus_Sistema.ValorSeleccionado
        End If
        If bus_detalleTempario_padre.ValorSeleccionado <> -1 Then
            l_str_filtro += " and [id_detalleTempario_padre] =" & bus_detalleTempario_padre.ValorSeleccionado
        End If
        ' The main box is the lower bound (>=) and the _bus box is the upper bound (<=). Entering
        ' 2 and 5 yields "[cantidadEstandar] >= 2 and [cantidadEstandar] <= 5". A bound that
        ' cannot be parsed is skipped.
        If txt_cantidadEstandar.Text <> "" Then
            l_str_numero = f_str_numeroFiltro(txt_cantidadEstandar.Text)
            If l_str_numero <> "" Then l_str_filtro += " and [cantidadEstandar] >= " & l_str_numero
        End If
        If txt_cantidadEstandar_bus.Text <> "" Then
            l_str_numero = f_str_numeroFiltro(txt_cantidadEstandar_bus.Text)
            If l_str_numero <> "" Then l_str_filtro += " and [cantidadEstandar] <= " & l_str_numero
        End If
        If txt_orden.Text <> "" Then
            ' orden goes through the same floating-point parse, so a fractional bound such as 2.5
            ' is passed into the filter unchanged.
            l_str_numero = f_str_numeroFiltro(txt_orden.Text)
            If l_str_numero <> "" Then l_str_filtro += " and [orden] >= " & l_str_numero
        End If
        If txt_orden_bus.Text <> "" Then
            l_str_numero = f_str_numeroFiltro(txt_orden_bus.Text)
            If l_str_numero <> "" Then l_str_filtro += " and [orden] <= " & l_str_numero
        End If
        If txt_cantidadTropicalizada.Text <> "" Then
            l_str_numero = f_str_numeroFiltro(txt_cantidadTropicalizada.Text)
            If l_str_numero <> "" Then l_str_filtro += " and [cantidadTropicalizada] >= " & l_str_numero
        End If
        If txt_cantidadTropicalizada_bus.Text <> "" Then
            l_str_numero = f_str_numeroFiltro(txt_cantidadTropicalizada_bus.Text)
            If l_str_numero <> "" Then l_str_filtro += " and [cantidadTropicalizada] <= " & l_str_numero
        End If

        Return l_str_filtro
    End Function

    'funciones privadas
    Private Function f_str_numeroFiltro(p_str_texto As String) As String
        Dim l_dbl_valor As Double
        ' Parses with the current culture and writes the number back in invariant form for the SQL
        ' text. Under es-ES, "12,5" becomes "12.5". Unparsable input returns "", and callers then
        ' skip that condition.
        If Double.TryParse(p_str_texto, NumberStyles.Float, CultureInfo.CurrentCulture, l_dbl_valor) Then
            Return l_dbl_valor.ToString(CultureInfo.InvariantCulture)
        End If
        Return ""
    End Function

    Private Sub establecerToolTipAyuda()
        ' Each text box shows its help bubble on click or focus and hides tbl_bocadillo on blur or
        ' key press. Help text is inserted inside single quotes in the script. Lookup controls
        ' receive the text through textoBocadillo.
        txt_detalleTempario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_detalletempario & "')"
        txt_detalleTempario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_detalletempario & "')"
        txt_detalleTempario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleTempario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleTempario_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_detalletempario_codigo & "')"
        txt_detalleTempario_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_detalletempario_codigo & "')"
        txt_detalleTempario_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleTempario_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_catalogo.textoBocadillo = Resources.res_campoAyuda.cat_detalletempario_id_catalogo
        bus_catalogo_tempario.textoBocadillo = Resources.res_campoAyuda.cat_detalletempario_id_catalogo_tempario
        bus_pruebaCheckList.textoBocadillo = Resources.res_campoAyuda.cat_detalletempario_id_pruebachecklist
        bus_Sistema.textoBocadillo = Resources.res_campoAyuda.cat_detalletempario_id_sistema
        bus_detalleTempario_padre.textoBocadillo = Resources.res_campoAyuda.cat_detalletempario_id_detalletempario_padre
        txt_cantidadEstandar.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_cantidadestandar & "')"
        txt_cantidadEstandar.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_cantidadestandar & "')"
        txt_cantidadEstandar.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cantidadEstandar.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_orden & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_orden & "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_cantidadTropicalizada.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_cantidadtropicalizada & "')"
        txt_cantidadTropicalizada.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detalletempario_cantidadtropicalizada & "')"
        txt_cantidadTropicalizada.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cantidadTropicalizada.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are emptied, along with the lookup texts. Blur and
        ' key-press handlers keep hiding the bubble.
        txt_detalleTempario.Attributes("onclick") = ""
        txt_detalleTempario.Attributes("onfocus") = ""
        txt_detalleTempario_codigo.Attributes("onclick") = ""
        txt_detalleTempario_codigo.Attributes("onfocus") = ""
        bus_catalogo.textoBocadillo = ""
        bus_catalogo_tempario.textoBocadillo = ""
        bus_pruebaCheckList.textoBocadillo = ""
        bus_Sistema.textoBocadillo = ""
        bus_detalleTempario_padre.textoBocadillo = ""
        txt_cantidadEstandar.Attributes("onclick") = ""
        txt_cantidadEstandar.Attributes("onfocus") = ""
        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""
        txt_cantidadTropicalizada.Attributes("onclick") = ""
        txt_cantidadTropicalizada.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
        ' Shows the "from/to" captions and the upper-bound boxes for the three numeric fields.
        ' Buscar is the only state that calls this.
        lbl_cantidadEstandar_busDesde.Text = Resources.res_controles.desde
        lbl_cantidadEstandar_busA.Text = Resources.res_controles.a
        lbl_cantidadEstandar_busDesde.Visible = True
        lbl_cantidadEstandar_busA.Visible = True
        txt_cantidadEstandar_bus.Visible = True
        lbl_orden_busDesde.Text = Resources.res_controles.desde
        lbl_orden_busA.Text = Resources.res_controles.a
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True
        lbl_cantidadTropicalizada_busDesde.Text = Resources.res_controles.desde
        lbl_cantidadTropicalizada_busA.Text = Resources.res_controles.a
        lbl_cantidadTropicalizada_busDesde.Visible = True
        lbl_cantidadTropicalizada_busA.Visible = True
        txt_cantidadTropicalizada_bus.Visible = True
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        ' Hides the range captions and upper-bound boxes. Ver, nuevo and duplicar call this so
        ' only one value per numeric field is visible.
        lbl_cantidadEstandar_busDesde.Visible = False
        lbl_cantidadEstandar_busA.Visible = False
        txt_cantidadEstandar_bus.Visible = False
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False
        lbl_cantidadTropicalizada_busDesde.Visible = False
        lbl_cantidadTropicalizada_busA.Visible = False
        txt_cantidadTropicalizada_bus.Visible = False
    End Sub

End Class
End Namespace
