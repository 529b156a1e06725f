' A web form control that lets users search, view, create, duplicate and edit tax_nivelTax
' records. The inherited form state a_enu_estadoFormulario drives it: s_cambiarEstadoControles
' restyles the inputs for that state, s_enlazar loads a record and picks the state, and the save
' button either stores the record or sends a search filter. s_enlazar and s_guardarFormulario
' share a_int_idRegistroSeleccionado: 0 means a new record is inserted, and a positive id means
' that record is updated. The grid that owns the control is told about saves and searches through
' OnActualizaGrilla.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports samm_logica.Constantes
Imports controles
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_tax_nivelTax_N
    Inherits formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from f_bol_registroEditable. It decides whether the parent lookup shows a
    ''' selectable id or fixed text, and whether the form may leave read-only consulta state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Captions are loaded only on the first request; later postbacks rely on the labels keeping
    ''' their text between requests.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not (IsPostBack) Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' In inserta or duplica state this saves and then raises guardarRegistro. In busca state it
    ''' sends the filter from f_str_obtenerFiltro with ActualizaGrilla. Other states do nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If (Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inserta Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplica) Then
            ' s_guardarFormulario throws when saving fails, so the grid event below is raised only
            ' after a successful save.
            s_guardarFormulario()

            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf (Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.busca) Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Attaches or removes the help bubble handlers on every input, following the help checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (Me.chb_ayudaCampo.Checked) Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda
        End If
    End Sub

    ''' <summary>
    ''' Fills every caption from the res_metadata resource and the validation summary header from
    ''' res_mensajes, so the visible text comes from resources and not from markup.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.lbl_nivelTax.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_nivelTax")
        Me.lbl_nivelTax_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_nivelTax_codigo")
        Me.lbl_id_nivelTax.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_id_nivelTax")
        Me.lbl_tabla.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_tabla")
        Me.lbl_filtro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_filtro")
        Me.lbl_columnaPrincipal.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_columnaPrincipal")
        Me.lbl_esEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_esEquipo")

        Me.vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

        ' The checked image gets the ayuda_especificano text and the unchecked image gets
        ' ayuda_especifica.
        ToggleButtonExtender1.CheckedImageAlternateText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "ayuda_especificano")
        ToggleButtonExtender1.UncheckedImageAlternateText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "ayuda_especifica")
    End Sub

    ''' <summary>
    ''' The base class adjusts the controls first. Only elimina, busca and inserta then change the
    ''' CSS classes here, and any other state keeps the classes already set.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.elimina) Then
            s_ocultarControlesBusqueda()
            Me.txt_nivelTax.CssClass = "txt_formulario_blo"
            Me.txt_nivelTax_codigo.CssClass = "txt_formulario_blo"
            Me.bus_nivelTax.CssClass = "_blo"
            Me.txt_tabla.CssClass = "txt_formulario_blo"
            Me.txt_filtro.CssClass = "txt_formulario_blo"
            Me.txt_columnaPrincipal.CssClass = "txt_formulario_blo"
            Me.rbl_esEquipo.CssClass = "rbl_blo"

        End If

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.busca) Then
            ' Entering search mode clears every input, so old record values do not become search
            ' criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            Me.txt_nivelTax.CssClass = "txt_formulario_bus"
            Me.txt_nivelTax_codigo.CssClass = "txt_formulario_bus"
            Me.bus_nivelTax.CssClass = "_bus"
            Me.txt_tabla.CssClass = "txt_formulario_bus"
            Me.txt_filtro.CssClass = "txt_formulario_bus"
            Me.txt_columnaPrincipal.CssClass = "txt_formulario_bus"
            Me.rbl_esEquipo.CssClass = "rbl_bus"

        End If

        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.inserta) Then
            s_ocultarControlesBusqueda()
            Me.txt_nivelTax.CssClass = "txt_formulario"
            Me.txt_nivelTax_codigo.CssClass = "txt_formulario"
            Me.bus_nivelTax.CssClass = ""
            Me.txt_tabla.CssClass = "txt_formulario"
            Me.txt_filtro.CssClass = "txt_formulario"
            Me.txt_columnaPrincipal.CssClass = "txt_formulario"
            Me.rbl_esEquipo.CssClass = "rbl"

        End If
    End Sub

    ''' <summary>
    ''' Clearing the radio selection makes its SelectedValue empty. Both s_guardarFormulario and
    ''' f_str_obtenerFiltro then skip esEquipo.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_nivelTax.Text = ""
        Me.txt_nivelTax_codigo.Text = ""
        Me.bus_nivelTax.s_limpiar()
        Me.txt_tabla.Text = ""
        Me.txt_filtro.Text = ""
        Me.txt_columnaPrincipal.Text = ""
        Me.rbl_esEquipo.SelectedValue = Nothing

    End Sub

    ''' <summary>
    ''' Moves client focus to the first text box after the base focus handling.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(Me.txt_nivelTax.ClientID)
    End Sub

    ''' <summary>
    ''' Loads record p_int_idRegistro into the controls and sets the form state. Ids of 0 or less
    ''' change nothing.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Int32)

        If (p_int_idRegistro > 0) Then
            Dim mel_registro As New tax_nivelTax(p_int_idRegistro, web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid is what f_bol_registroEditable checks to decide whether this record may be
            ' edited.
            Me.a_str_uid = mel_registro.f_str_getUid

            Me.m_bol_registroEditable = f_bol_registroEditable(Me.a_str_uid, "tax_nivelTax")
            If (Not Me.m_bol_registroEditable) Then
                ' A read-only record needs its auxiliary values, such as a_str_nivelTax_aux,
                ' because the lookup shows the parent as text and not as a selected id.
                mel_registro.f_str_enlazarAuxiliares()
            End If

            Me.txt_nivelTax.Text = mel_registro.a_str_nivelTax
            Me.txt_nivelTax_codigo.Text = mel_registro.a_str_nivelTax_codigo

            ' An editable record puts the parent id into the lookup so the user can change it. A
            ' read-only record only shows the parent's text.
            If (Me.m_bol_registroEditable) Then
                Me.bus_nivelTax.ValorSeleccionado = mel_registro.a_int_id_nivelTax
                Me.bus_nivelTax.a_str_texto = ""
            Else
                Me.bus_nivelTax.a_str_texto = mel_registro.a_str_nivelTax_aux
            End If

            Me.txt_tabla.Text = mel_registro.a_str_tabla
            Me.txt_filtro.Text = mel_registro.a_str_filtro
            Me.txt_columnaPrincipal.Text = mel_registro.a_str_columnaPrincipal
            ' The radio list stores esEquipo as "1" or "0", which are the same values
            ' s_guardarFormulario converts back with CBool.
            If (mel_registro.a_bol_esEquipo) Then
                Me.rbl_esEquipo.SelectedValue = "1"
            Else
                Me.rbl_esEquipo.SelectedValue = "0"
            End If

            ' At this point the id is always positive. An editable record goes to actualiza when
            ' a_bln_puedeEditar is set and to consulta otherwise, and a read-only record always
            ' goes to consulta.
            If (Me.m_bol_registroEditable) Then
                If (Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.inserta
                ElseIf (Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.actualiza
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds a tax_nivelTax from the inputs and inserts it when the selected id is 0, otherwise
    ''' updates it. Any error message makes it throw.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim mel_tax_nivelTax As New tax_nivelTax(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim lgc_cadena As String = ""

        mel_tax_nivelTax.a_str_nivelTax = Me.txt_nivelTax.Text
        mel_tax_nivelTax.a_str_nivelTax_codigo = Me.txt_nivelTax_codigo.Text

        ' -1 means no parent was chosen in the lookup, so the parent id loaded into the object is
        ' kept.
        If (Me.bus_nivelTax.ValorSeleccionado <> -1) Then
            mel_tax_nivelTax.a_int_id_nivelTax = Me.bus_nivelTax.ValorSeleccionado
        End If

        mel_tax_nivelTax.a_str_tabla = Me.txt_tabla.Text
        mel_tax_nivelTax.a_str_filtro = Me.txt_filtro.Text
        mel_tax_nivelTax.a_str_columnaPrincipal = Me.txt_columnaPrincipal.Text
        ' An unselected list gives an empty SelectedValue, which equals Nothing here, so esEquipo
        ' keeps its loaded value. Otherwise "1" becomes True and "0" becomes False.
        If (Not Me.rbl_esEquipo.SelectedValue = Nothing) Then
            mel_tax_nivelTax.a_bol_esEquipo = CBool(Me.rbl_esEquipo.SelectedValue)
        End If

        If (Me.a_int_idRegistroSeleccionado = 0) Then
            ' Success is an empty string: the check below throws whenever lgc_cadena holds text.
            lgc_cadena = mel_tax_nivelTax.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

            ' When duplicating, the intermediate-table rows of a_int_idRegistroDuplicar are copied
            ' to the newly inserted id, and only after the insert succeeded.
            If lgc_cadena = "" AndAlso (Me.a_enu_estadoFormulario = enu_estadoFormulario.duplica) Then
                f_str_duplicarRegistroEnIntermedias("tax_nivelTax", Me.a_int_idRegistroDuplicar, mel_tax_nivelTax.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("tax_nivelTax"), web.f_str_licencia(True))
            End If
        Else
            lgc_cadena = mel_tax_nivelTax.f_strActualizar(Nothing)
        End If

        If (lgc_cadena <> "") Then
            Throw New Exception(web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & lgc_cadena)
        End If

        ' After an insert the object's id differs from 0. It is stored, so the next save becomes
        ' an update, and the controls are restyled for the new state. An update keeps its id and
        ' skips this.
        If Me.a_int_idRegistroSeleccionado <> mel_tax_nivelTax.a_int_id Then
            Me.a_int_idRegistroSeleccionado = mel_tax_nivelTax.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Builds a SQL WHERE condition from the filled inputs. Each text input adds a substring LIKE
    ''' with single quotes doubled. For example, tabla "x'y" and esEquipo "1" give 1=1 and [tabla]
    ''' like '%x''y%' and [esEquipo] = 1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from 1=1 lets every later condition be added with a leading "and", whichever
        ' inputs are filled.
        f_str_obtenerFiltro = "1=1"
        If (Not Me.txt_nivelTax.Text = "") Then
            f_str_obtenerFiltro = f_str_obtenerFiltro + " and [nivelTax] like '%" + Replace(Me.txt_nivelTax.Text, "'", "''") + "%'"
        End If
        If (Not Me.txt_nivelTax_codigo.Text = "") Then
            f_str_obtenerFiltro = f_str_obtenerFiltro + " and [nivelTax_codigo] like '%" + Replace(Me.txt_nivelTax_codigo.Text, "'", "''") + "%'"
        End If
        ' The lookup's -1 means no parent chosen, so no id condition is added.
        If (Me.bus_nivelTax.ValorSeleccionado <> -1) Then
            f_str_obtenerFiltro = f_str_obtenerFiltro + " and [id_nivelTax] =" & Me.bus_nivelTax.ValorSeleccionado
        End If
        If (Not Me.txt_tabla.Text = "") Then
            f_str_obtenerFiltro = f_str_obtenerFiltro + " and [tabla] like '%" + Replace(Me.txt_tabla.Text, "'", "''") + "%'"
        End If
        If (Not Me.txt_filtro.Text = "") Then
            f_str_obtenerFiltro = f_str_obtenerFiltro + " and [filtro] like '%" + Replace(Me.txt_filtro.Text, "'", "''") + "%'"
        End If
        If (Not Me.txt_columnaPrincipal.Text = "") Then
            f_str_obtenerFiltro = f_str_obtenerFiltro + " and [columnaPrincipal] like '%" + Replace(Me.txt_columnaPrincipal.Text, "'", "''") + "%'"
        End If
        ' An empty SelectedValue means no esEquipo choice, so the column is not filtered.
        If (Not Me.rbl_esEquipo.SelectedValue = "") Then
            f_str_obtenerFiltro = f_str_obtenerFiltro + " and [esEquipo] = " + Me.rbl_esEquipo.SelectedValue
        End If
    End Function

    ''' <summary>
    ''' Each text box and the radio list show their res_campoAyuda text in a bubble on click or
    ''' focus. The text boxes hide the bubble again on blur or keypress, and the lookup takes its
    ''' help text through textoBocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        Me.txt_nivelTax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_nivelTax") + "')"
        Me.txt_nivelTax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_nivelTax") + "')"
        Me.txt_nivelTax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_nivelTax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_nivelTax_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_nivelTax_codigo") + "')"
        Me.txt_nivelTax_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_nivelTax_codigo") + "')"
        Me.txt_nivelTax_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_nivelTax_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.bus_nivelTax.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_id_nivelTax")
        Me.txt_tabla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_tabla") + "')"
        Me.txt_tabla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_tabla") + "')"
        Me.txt_tabla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tabla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_filtro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_filtro") + "')"
        Me.txt_filtro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_filtro") + "')"
        Me.txt_filtro.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_filtro.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_columnaPrincipal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_columnaPrincipal") + "')"
        Me.txt_columnaPrincipal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_columnaPrincipal") + "')"
        Me.txt_columnaPrincipal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_columnaPrincipal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.rbl_esEquipo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_esEquipo") + "')"
        Me.rbl_esEquipo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "tax_nivelTax_esEquipo") + "')"
        ' Clears document.onmousedown while the mouse is over the radio list.
        Me.rbl_esEquipo.Attributes("onmouseover") = "document.onmousedown = null;"
    End Sub

    ''' <summary>
    ''' Only the onclick and onfocus handlers and the lookup text are cleared. The onblur and
    ''' onkeypress handlers stay attached and only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        Me.txt_nivelTax.Attributes("onclick") = ""
        Me.txt_nivelTax.Attributes("onfocus") = ""
        Me.txt_nivelTax_codigo.Attributes("onclick") = ""
        Me.txt_nivelTax_codigo.Attributes("onfocus") = ""
        Me.bus_nivelTax.textoBocadillo = ""
        Me.txt_tabla.Attributes("onclick") = ""
        Me.txt_tabla.Attributes("onfocus") = ""
        Me.txt_filtro.Attributes("onclick") = ""
        Me.txt_filtro.Attributes("onfocus") = ""
        Me.txt_columnaPrincipal.Attributes("onclick") = ""
        Me.txt_columnaPrincipal.Attributes("onfocus") = ""
        Me.rbl_esEquipo.Attributes("onclick") = ""
        Me.rbl_esEquipo.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

End Class
End Namespace
