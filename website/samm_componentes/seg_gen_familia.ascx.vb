' Edits and searches gen_familia records, each of which may point to a parent through id_familia
' and carries a code made of its parent's code, a hyphen and its own suffix. s_enlazar loads a
' record and splits its code into the parent prefix (held in lbl_familia_codigo_auto) and the
' editable suffix, and s_guardarFormulario joins them again before inserting or updating. The save
' button either saves or runs a search. It then collects the matching ids plus all their
' descendant ids through the recursive hijas, and opens the record page when exactly one record
' results. a_enu_estadoFormulario and a_int_idRegistroSeleccionado are shared by every method and
' decide which branch runs and how s_cambiarEstadoControles styles the fields.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_gen_familia
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from the record's uid. When False, the parent picker shows the auxiliary
    ''' text instead of an id, and the form is forced into visualizando.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Eventos"
    ''' <summary>
    ''' Handles the Load event of the Page control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Labels are assigned only on the first request and are not reassigned on postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    ''' <summary>
    ''' Handles the Click event of the imbGuardar control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="ImageClickEventArgs"/> instance containing the event data.</param>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' If s_guardarFormulario throws, the grid refresh, the bar panel update and the lookup
        ' below do not run, because nothing in this method catches that exception.
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo) Or (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando) Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        Else
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
                ' In search mode the grid gets the filter text built from the form fields.
                Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
            End If
        End If
        ' Runs in every state after the branch above, using the current field values as the
        ' filter. Rows are limited to the current company only when gen_familia is a multi-company
        ' table.
        Dim dt = capadatos.samm_datos.gen_familia.f_dttgen_familias(f_str_obtenerFiltro, "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))
        Dim lista As String = samcore.Miscelanea.f_str_campoToComas(dt, "id")
        Dim hija As String
        Dim str_idHijas As String = ""
        ' Appends every descendant of each match. For example, if the filter matches id 5, whose
        ' children are 8 and 9, and 9 has child 12, lista becomes "5,8,9,12". Duplicate ids can
        ' occur, but the IN clause tolerates them.
        For Each dr As DataRow In dt.Rows
            hija = hijas(dr.Item("id"))
            If hija <> "" Then str_idHijas &= "," & hija
        Next
        If str_idHijas <> "" Then
            lista = lista & str_idHijas
        End If
        Try
            Dim dt_validacion = capadatos.samm_datos.gen_familia.f_dttgen_familias("id in (" & lista & ")", "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))
            ' A redirect happens only when no record is selected and the matches plus their
            ' descendants come to exactly one row. So a single match that has any child does not
            ' redirect.
            If a_int_idRegistroSeleccionado <= 0 And dt_validacion.Rows.Count = 1 Then
                Dim int_idSocio As Integer = (New capadatos.samm_datos.gen_familia(dt_validacion.Rows(0).Item("id"), web.f_int_usuarioActual)).a_int_id
                If int_idSocio > 0 Then
                    Response.Redirect("gen_familia.aspx?id=" & int_idSocio)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns a comma-separated list of the ids of all descendants of the given id, or "" if there
    ''' are none. Each level runs one query and then recurses into each child, depth first. filtro
    ''' is concatenated into the condition, so it must be a numeric id. The recursion ends only if
    ''' the parent links contain no cycle, which s_controlesEdicion preserves by hiding a record and
    ''' its descendants from its own parent picker.
    ''' </summary>
    Shared Function hijas(filtro As String) As String
        Dim tbl_lsHijas As New List(Of String)
        Dim dt = capadatos.samm_datos.gen_familia.f_dttgen_familias("id_familia = " & filtro, "", "id, familia, familia_codigo, id_familia, gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))
        For Each dr As DataRow In dt.Rows
            Dim hija As String
            hija = dr.Item("id").ToString()
            tbl_lsHijas.Add(hija)
            Dim cadenahija = hijas(hija)
            If cadenahija <> "" Then
                tbl_lsHijas.AddRange(cadenahija.Split(","c))
            End If
        Next

        ' Distinct drops ids that were reached more than once and keeps the first-seen order.
        Return String.Join(",", tbl_lsHijas.Distinct().ToArray())

    End Function
    ''' <summary>
    ''' Handles the CheckedChanged event of the chb_ayudaCampo control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region
#Region "Métodos Públicos"
    ''' <summary>
    ''' Inicializars the controles.
    ''' </summary>
    Sub s_inicializarControles()
        lbl_familia.Text = Resources.res_metadata.gen_familia_familia
        lbl_familia_codigo.Text = Resources.res_metadata.gen_familia_familia_codigo
        lbl_id_familia.Text = Resources.res_metadata.gen_familia_id_familia
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub
    ''' <summary>
    ''' Cambiars the estado controles.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base behaviour runs first, and then each state adjusts the field styles and the
        ' parent picker.
        MyBase.s_cambiarEstadoControles()
        Select Case a_enu_estadoFormulario
            Case samm_logica.enu_estadoFormulario.visualizando
                s_ocultarControlesBusqueda()
                s_quitarPropiedadesEdicion()
                txt_familia.CssClass = "txt_formulario_blo"
                txt_familia_codigo.CssClass = "txt_formulario_blo"
                bus_familia.CssClass = "_blo"
                bus_familia.a_bol_postBack = False
            Case samm_logica.enu_estadoFormulario.buscando
                ' Search clears the fields, and s_mostrarControlesBusqueda then empties the code
                ' prefix and the picker filter so that any family can be searched for.
                s_limpiarControles()
                s_mostrarControlesBusqueda()
                s_quitarPropiedadesEdicion()
                txt_familia.CssClass = "txt_formulario_bus"
                txt_familia_codigo.CssClass = "txt_formulario_bus"
                bus_familia.CssClass = "_bus"
                bus_familia.a_bol_postBack = False
            ' Editing an existing record also uses the nuevo state. s_guardarFormulario tells
            ' insert from update by a_int_idRegistroSeleccionado, not by the state.
            Case samm_logica.enu_estadoFormulario.nuevo, samm_logica.enu_estadoFormulario.duplicando
                s_ocultarControlesBusqueda()
                s_controlesEdicion()
                txt_familia.CssClass = "txt_formulario"
                txt_familia_codigo.CssClass = "txt_formulario_familia"
                bus_familia.CssClass = ""
                ' Only in this state is a_bol_postBack set True on the picker, in step with
                ' bus_familia_seleccionar recomputing the code prefix.
                bus_familia.a_bol_postBack = True
        End Select
    End Sub
    ''' <summary>
    ''' Limpiars the controles.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        ' lbl_familia_codigo_auto is not cleared here. In search mode it is cleared by
        ' s_mostrarControlesBusqueda.
        txt_familia.Text = ""
        txt_familia_codigo.Text = ""
        bus_familia.s_limpiar()
    End Sub
    ''' <summary>
    ''' Subroutine used to make the current web server control the focus of the page.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_familia.ClientID)
    End Sub
    ''' <summary>
    ''' Enlazar Registro al formulario.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' Ids of zero or less leave the form exactly as it was.
        If p_int_idRegistro > 0 Then
            Dim registro As New capadatos.samm_datos.gen_familia(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = registro.f_str_getUid()
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_familia")
            ' Auxiliary text is loaded only for read-only records, because only they show
            ' a_str_familia_aux in the picker below.
            If Not m_bol_registroEditable Then registro.f_str_enlazarAuxiliares()
            txt_familia.Text = registro.a_str_familia

            ' The parent's code becomes the prefix. With parent code "A01" and record code
            ' "A01-B2", the record code is longer (6 > 3), so Substring(4) gives "B2" (the +1
            ' skips the hyphen), and the label becomes "A01-". Saving later joins these back into
            ' "A01-B2".
            lbl_familia_codigo_auto.Text = (New capadatos.samm_datos.gen_familia(registro.a_int_id_familia, web.f_int_usuarioActual)).a_str_familia_codigo
            If lbl_familia_codigo_auto.Text <> "" Then
                If registro.a_str_familia_codigo <> "" And registro.a_str_familia_codigo.Length > lbl_familia_codigo_auto.Text.Length Then
                    txt_familia_codigo.Text = registro.a_str_familia_codigo.Substring(lbl_familia_codigo_auto.Text.Length + 1)
                Else
                    txt_familia_codigo.Text = ""
                End If
                lbl_familia_codigo_auto.Text &= "-"
            Else
                ' With no parent code, the whole code is edited in the text box and the prefix
                ' stays empty.
                txt_familia_codigo.Text = registro.a_str_familia_codigo
            End If

            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = registro.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = registro.a_str_familia_aux
            End If


            ' Editable records open in nuevo when the user has the create or edit permission that
            ' matches the id; otherwise they open read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.visualizando
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.visualizando
            End If
        End If
    End Sub
    ''' <summary>
    ''' Marcars the familia padre.
    ''' </summary>
    ''' <param name="p_int_idfamiliaPadre">The p_int_idfamilia padre.</param>
    Public Sub s_marcarFamiliaPadre(p_int_idfamiliaPadre As Integer)
        ' The prefix changes only for an unsaved record in nuevo state, because of the guard in
        ' s_codigoFamilia.
        bus_familia.ValorSeleccionado = p_int_idfamiliaPadre
        s_codigoFamilia()
    End Sub
    ''' <summary>
    ''' Guardars the formulario.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim registro As New capadatos.samm_datos.gen_familia(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim a_str_msjError As String = ""
        'Carga de datos en la instancia de la entidad
        registro.a_str_familia = txt_familia.Text
        ' The prefix already ends in "-" when a parent code exists, so this rebuilds the full
        ' hierarchical code.
        registro.a_str_familia_codigo = lbl_familia_codigo_auto.Text & txt_familia_codigo.Text
        ' -1 means nothing is selected, and then the loaded parent id is kept.
        If bus_familia.ValorSeleccionado <> -1 Then registro.a_int_id_familia = bus_familia.ValorSeleccionado

        If a_int_idRegistroSeleccionado = 0 Then
            ' An id of 0 means insert; any other id means update of the record loaded for that id.
            a_str_msjError = registro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            If a_str_msjError = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando Then
                ' Intermediate-table rows of the source record are copied to the new id only after
                ' the insert succeeded.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_familia", a_int_idRegistroDuplicar, registro.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("gen_familia"), web.f_str_licencia(True))
            End If
        Else
            'Actualizar 
            a_str_msjError = registro.f_strActualizar(Nothing)
        End If
        If a_str_msjError <> "" Then
            ' The error message from the data layer is shown after the resource prefix. The caller
            ' lets this exception propagate.
            Throw New Exception(Resources.res_mensajes.errorGuardar & a_str_msjError)
        End If
        ' After an insert the new id is stored and the state is applied again, so
        ' s_controlesEdicion now excludes the new record and its descendants from its own parent
        ' picker.
        If a_int_idRegistroSeleccionado <> registro.a_int_id Then
            a_int_idRegistroSeleccionado = registro.a_int_id
            s_cambiarEstadoControles()
        End If
        ' The picker is rebound so the saved record appears in it with its current data.
        bus_familia.s_enlazar()
    End Sub
    ''' <summary>
    ''' Obtener filtro..
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        'Contruccion de condiciones de búsqueda acorde con los filtros de la ventana.
        Dim condicion As String = ""
        ' Single quotes are doubled so that typed text stays inside the SQL string literal.
        If txt_familia.Text <> "" Then condicion &= " and [familia] like '%" & txt_familia.Text.Replace("'", "''") & "%'"
        If txt_familia_codigo.Text <> "" Then condicion &= " and [familia_codigo] like '%" & txt_familia_codigo.Text.Replace("'", "''") & "%'"
        If bus_familia.ValorSeleccionado <> -1 Then condicion &= " and [id_familia] =" & bus_familia.ValorSeleccionado
        ' Substring(5) removes the leading " and ". For example, text "ab" with parent 7 gives
        ' "[familia] like '%ab%' and [id_familia] =7", and empty fields give "1=1" so that the
        ' filter matches every row.
        If condicion <> "" Then condicion = condicion.Substring(5) Else condicion = "1=1"
        Return condicion
    End Function
#End Region
#Region "Métodos Privados"
    ''' <summary>
    ''' Establecers the tool tip ayuda.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted JavaScript string passed to
        ' s_mostrarBocadillo.
        txt_familia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia & "')"
        txt_familia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia & "')"
        txt_familia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_familia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_familia_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia_codigo & "')"
        txt_familia_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_familia_familia_codigo & "')"
        txt_familia_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_familia_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_familia.textoBocadillo = Resources.res_campoAyuda.gen_familia_id_familia
    End Sub
    ''' <summary>
    ''' Quitars the tool tip ayuda.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared. The onblur and onkeypress handlers
        ' that hide it stay attached.
        txt_familia.Attributes("onclick") = ""
        txt_familia.Attributes("onfocus") = ""
        txt_familia_codigo.Attributes("onclick") = ""
        txt_familia_codigo.Attributes("onfocus") = ""
        bus_familia.textoBocadillo = ""
    End Sub
    ''' <summary>
    ''' Ss the codigo familia.
    ''' </summary>
    Private Sub s_codigoFamilia()
        ' Only an unsaved record in nuevo state gets a new prefix. Existing records keep the
        ' prefix set by s_enlazar, and duplicando is not covered by this guard.
        If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Then
            lbl_familia_codigo_auto.Text = f_str_familiaCodigo(bus_familia.ValorSeleccionado, "")
            If lbl_familia_codigo_auto.Text <> "" Then
                ' The hyphen is added only when the parent has a code, which matches the split
                ' done in s_enlazar.
                lbl_familia_codigo_auto.Text &= "-"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fs the STR familia codigo.
    ''' </summary>
    ''' <param name="p_int_idFamilia">The p_int_idFamilia.</param>
    ''' <param name="p_str_codigo">The p_str_codigo.</param>
    ''' <returns></returns>
    Private Function f_str_familiaCodigo(ByVal p_int_idFamilia As Integer, ByVal p_str_codigo As String) As String
        ' Loads the family with the given id and returns its code. p_str_codigo is not read.
        Return (New capadatos.samm_datos.gen_familia(p_int_idFamilia, web.f_int_usuarioActual)).a_str_familia_codigo
    End Function
    ''' <summary>
    ''' Handles the seleccionar event of the bus_familia control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Protected Sub bus_familia_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_familia.seleccionar
        ' Picking a parent recomputes the code prefix shown before the suffix box.
        s_codigoFamilia()
    End Sub
    ''' <summary>
    ''' Ss the controles edicion.
    ''' </summary>
    Private Sub s_controlesEdicion()
        txt_familia_codigo.ValidationGroup = "form"
        ' The required-field validator on the code is disabled while editing, so an empty suffix
        ' is accepted.
        rfv_familia_codigo.Enabled = False
        ' A new unsaved record (id 0) has no descendants, so its picker keeps whatever filter it
        ' already had.
        If a_int_idRegistroSeleccionado > 0 Then
            ' Leaving the record's own id and its descendants' ids out of the picker stops a family
            ' from choosing itself or one of its descendants as its parent.
            Dim str_idDescendientes As String = hijas(a_int_idRegistroSeleccionado.ToString())
            bus_familia.a_str_filtroTemporal = "id<>" & a_int_idRegistroSeleccionado & If(str_idDescendientes <> "", " and id not in (" & str_idDescendientes & ")", "")
            bus_familia.s_enlazar()
        End If
    End Sub
    ''' <summary>
    ''' Ss the quitar propiedades edicion.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
    End Sub
    ''' <summary>
    ''' Ss the mostrar controles busqueda.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' Search mode drops the code prefix and the picker's exclusion filter, then rebinds the
        ' picker so it lists every family again.
        lbl_familia_codigo_auto.Text = ""
        bus_familia.a_str_filtroTemporal = ""
        bus_familia.s_enlazar()
    End Sub
    ''' <summary>
    ''' Ss the ocultar controles busqueda.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
    End Sub
#End Region
End Class
End Namespace
