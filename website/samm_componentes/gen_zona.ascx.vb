' Edits, searches and shows read-only views of zones, which are hierarchical records whose
' dash-separated code is the parent zone's code plus a suffix typed by the user. The state in
' a_enu_estadoFormulario decides the layout: 0 (edit) and 3 (duplicate) save through the gen_zona
' business object, 1 turns the fields into a search filter, and 2 locks the fields. s_enlazar
' loads a record and picks the state, s_cambiarEstadoControles applies it, and the save button
' either saves or redirects with the filter. Choosing a parent in the bus_zona picker recomputes
' the code prefix held in lbl_zona_codigo_auto.
Imports System.Data.Common
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
    ''' <summary>
    ''' Zone form control; the state values and the selected record id it reads and writes are
    ''' inherited members.
    ''' </summary>
    Public Class controles_seg_gen_zona
        Inherits formularioASCX

        ''' <summary>
        ''' Set by s_enlazar for the loaded record and decides whether the parent picker gets an id
        ''' or only a display text; it is an instance field, so it is not kept across postbacks.
        ''' </summary>
        Private m_bol_registroEditable As Boolean

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Label texts are set on the first load only; on later postbacks they come back from
            ' view state.
            If Not IsPostBack Then
                s_inicializarControles()
            End If
        End Sub

        '**************************************************************************************************************
        'EVENTOS DE LOS CONTROLES
        '**************************************************************************************************************

        Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
            ' In states 0 and 3 the record is saved; a failed save throws from
            ' s_guardarFormulario, so the grid event and the panel refresh are skipped.
            If a_enu_estadoFormulario = 0 Or a_enu_estadoFormulario = 3 Then
                s_guardarFormulario()
                'Lanzar evento
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                ' Refreshes the master page's update panel named upp_barra so the page bar
                ' reflects the saved record.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            ElseIf a_enu_estadoFormulario = 1 Then
                ' In search state the listeners get the filter first, then the page reloads with
                ' the filter registered in the query string.
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
                ' f_str_idsLink passes an empty filter when the search matches no rows.
                Response.Redirect(web.f_str_limpiarUrl("gen_zona.aspx?f=" & web.f_str_registrarFiltro(f_str_idsLink())))
            End If
        End Sub

        Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
            ' Adds or removes the help bubbles on every field according to the checkbox.
            If chb_ayudaCampo.Checked Then
                establecerToolTipAyuda()
            Else
                quitarToolTipAyuda()
            End If
        End Sub

        '**************************************************************************************************************
        'FUNCIONES Y PROCEDIMIENTOS PARA ADMINISTRAR EL COMPORTAMIENTO DEL CONTROL
        '**************************************************************************************************************

        Public Sub s_inicializarControles()
            ' Captions come from the res_metadata resource file, keyed by table and field.
            lbl_zona.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
            lbl_zona_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona_codigo")
            lbl_tiempoDesplazamiento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_tiempodesplazamiento")
            ' Lets the time field's character filter accept the current culture's decimal
            ' separator.
            Me.ftb_tiempoDesplazamiento.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ' With a comma separator, keypresses in the time box also go through the client
            ' pulsaNumero handler.
            If ftb_tiempoDesplazamiento.ValidChars = "," Then txt_tiempoDesplazamiento.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            lbl_nivel.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_nivel")
            lbl_id_zona.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_id_zona")
            vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
            ' Tells the parent picker which page it serves.
            bus_zona.a_str_pagina = "zona"
            lbl_codigoExterno.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_codigoexterno")
        End Sub

        ''' <summary>
        ''' Runs the base state handling first, then restyles the fields: suffix _blo when locked,
        ''' _bus when searching, no suffix when editing.
        ''' </summary>
        Protected Overrides Sub s_cambiarEstadoControles()
            MyBase.s_cambiarEstadoControles()
            ' State 2: search range boxes hidden, code box disabled, picker does not post back.
            If a_enu_estadoFormulario = 2 Then
                s_ocultarControlesBusqueda()
                s_quitarPropiedadesEdicion()
                txt_zona.CssClass = "txt_formulario_blo"
                txt_zona_codigo.CssClass = "txt_formulario_blo"
                txt_codigoExterno.CssClass = "txt_formulario_blo"
                txt_tiempoDesplazamiento.CssClass = "txt_numero_blo"
                txt_nivel.CssClass = "txt_entero_blo"
                bus_zona.CssClass = "_blo"
                bus_zona.a_bol_postBack = False
            End If
            ' State 1: fields cleared, "from/to" range boxes shown, picker does not post back.
            If a_enu_estadoFormulario = 1 Then
                s_limpiarControles()
                s_mostrarControlesBusqueda()
                txt_zona.CssClass = "txt_formulario_bus"
                txt_zona_codigo.CssClass = "txt_formulario_bus"
                txt_codigoExterno.CssClass = "txt_formulario_bus"
                txt_tiempoDesplazamiento.CssClass = "txt_numero_bus"
                txt_nivel.CssClass = "txt_entero_bus"
                bus_zona.CssClass = "_bus"
                bus_zona.a_bol_postBack = False
            End If
            ' Only in states 0 and 3 does the picker post back, so choosing a parent raises
            ' bus_zona_seleccionar and rebuilds the code prefix.
            If (a_enu_estadoFormulario = 0 Or a_enu_estadoFormulario = 3) Then
                s_ocultarControlesBusqueda()
                s_controlesEdicion()
                txt_zona.CssClass = "txt_formulario"
                txt_zona_codigo.CssClass = "txt_formulario"
                txt_codigoExterno.CssClass = "txt_formulario"
                txt_tiempoDesplazamiento.CssClass = "txt_numero"
                txt_nivel.CssClass = "txt_entero"
                bus_zona.CssClass = ""
                bus_zona.a_bol_postBack = True
            End If
        End Sub

        ''' <summary>
        ''' Clears the typed fields and the picker; the prefix label is not cleared here.
        ''' </summary>
        Public Overrides Sub s_limpiarControles()
            txt_zona.Text = ""
            txt_zona_codigo.Text = ""
            txt_codigoExterno.Text = ""
            txt_tiempoDesplazamiento.Text = ""
            txt_nivel.Text = ""
            bus_zona.s_limpiar()
        End Sub

        ''' <summary>
        ''' Sends focus to the zone name box on the client instead of the control itself.
        ''' </summary>
        Public Overrides Sub Focus()
            MyBase.Focus()
            SetFocus(txt_zona.ClientID)
        End Sub

        ''' <summary>
        ''' Loads record p_int_idRegistro into the fields and picks the form state; an id of zero or
        ''' less changes nothing.
        ''' </summary>
        Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
            If p_int_idRegistro > 0 Then
                Dim obj_zona As New gen_zona(p_int_idRegistro, web.f_int_usuarioActual)
                Dim l_str_filtroIntermedias = ""
                l_str_filtroIntermedias = l_str_filtroIntermedias & " id != " & CStr(p_int_idRegistro)

                a_int_idRegistroSeleccionado = p_int_idRegistro
                a_str_uid = obj_zona.f_str_getUid
                ' The uid read from the record decides editability for table gen_zona.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_zona")

                ' Read-only records load auxiliary data so the parent's text can be shown without
                ' a selectable id.
                If Not m_bol_registroEditable Then obj_zona.f_str_enlazarAuxiliares()
                txt_zona.Text = obj_zona.a_str_zona
                ' Loads the parent zone to get its code, which becomes the fixed prefix of this
                ' record's code.
                lbl_zona_codigo_auto.Text = New gen_zona(obj_zona.a_int_id_zona, -1).a_str_zona_codigo
                If lbl_zona_codigo_auto.Text <> "" Then
                    ' Strips the parent code and its dash: parent "01", record "01-03" gives
                    ' suffix "03" from Substring(3); a code no longer than the prefix gives an
                    ' empty suffix.
                    If obj_zona.a_str_zona_codigo <> "" And obj_zona.a_str_zona_codigo.Length > lbl_zona_codigo_auto.Text.Length Then
                        txt_zona_codigo.Text = obj_zona.a_str_zona_codigo.Substring(lbl_zona_codigo_auto.Text.Length + 1)
                    Else
                        txt_zona_codigo.Text = ""
                    End If
                    ' The label shows the prefix with its trailing dash, "01-", so saving can just
                    ' join label and suffix.
                    lbl_zona_codigo_auto.Text = lbl_zona_codigo_auto.Text & "-"
                Else
                    ' Without a parent code the whole stored code is editable.
                    txt_zona_codigo.Text = obj_zona.a_str_zona_codigo
                End If
                ' "F" format gives two decimals in the current culture, e.g. 1.5 shows as "1,50"
                ' under a comma culture.
                txt_tiempoDesplazamiento.Text = String.Format("{0:F}", obj_zona.a_dbl_tiempoDesplazamiento)
                txt_nivel.Text = CStr(obj_zona.a_int_nivel)
                If m_bol_registroEditable Then
                    bus_zona.ValorSeleccionado = obj_zona.a_int_id_zona
                    bus_zona.a_str_texto = ""
                Else
                    bus_zona.a_str_texto = obj_zona.a_str_zona_aux
                End If
                ' Keeps the zone out of its own parent list, so it cannot be made its own parent.
                bus_zona.a_str_filtroTemporal = "id<>" & CStr(p_int_idRegistro)

                ' Editable records open in state 0 when the matching create or edit permission
                ' holds; otherwise, and for all non-editable records, state 2.
                If m_bol_registroEditable Then
                    If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                        a_enu_estadoFormulario = 0
                    ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                        a_enu_estadoFormulario = 0
                    Else
                        a_enu_estadoFormulario = 2
                    End If
                Else
                    a_enu_estadoFormulario = 2
                End If

                If obj_zona.a_str_codigoExterno <> "" Then
                    txt_codigoExterno.Text = obj_zona.a_str_codigoExterno
                Else
                    txt_codigoExterno.Text = ""
                End If
            End If

        End Sub

        ''' <summary>
        ''' Presets the parent zone, then recomputes the code prefix as if the user had picked it.
        ''' </summary>
        Public Sub s_marcarFamiliaPadre(ByVal p_int_idfamiliaPadre As Integer)
            bus_zona.ValorSeleccionado = p_int_idfamiliaPadre
            s_codigoZona()

        End Sub

        ''' <summary>
        ''' Writes the fields into a gen_zona loaded by the current id (0 inserts a new one),
        ''' inserts or updates it, and throws with the returned message on failure.
        ''' </summary>
        Public Sub s_guardarFormulario()
            Dim obj_zona As New gen_zona(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            Dim l_str_mensaje As String = ""

            obj_zona.a_str_zona = txt_zona.Text
            ' Full code is prefix plus suffix, e.g. "01-" + "03" = "01-03".
            obj_zona.a_str_zona_codigo = lbl_zona_codigo_auto.Text + txt_zona_codigo.Text
            obj_zona.a_str_codigoExterno = txt_codigoExterno.Text
            ' An empty time box leaves the value already loaded in the object; otherwise CDbl
            ' parses with the current culture.
            If txt_tiempoDesplazamiento.Text <> "" Then
                obj_zona.a_dbl_tiempoDesplazamiento = CDbl(txt_tiempoDesplazamiento.Text)
            End If
            ' Level is the count of dash-separated parts: "01-03" gives 2, a code without a dash
            ' (including an empty one) gives 1.
            obj_zona.a_int_nivel = obj_zona.a_str_zona_codigo.Split(CChar("-")).Length
            ' -1 means no parent picked, so the loaded parent id is kept.
            If Not bus_zona.ValorSeleccionado = -1 Then obj_zona.a_int_id_zona = bus_zona.ValorSeleccionado

            'Insercion o Actualizacion
            If a_int_idRegistroSeleccionado = 0 Then
                'Insertar
                l_str_mensaje = obj_zona.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

                'Si es duplicar, duplicar intermedias
                If l_str_mensaje = "" AndAlso Me.a_enu_estadoFormulario = 3 Then l_str_mensaje = Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_zona", Me.a_int_idRegistroDuplicar, obj_zona.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("gen_zona"), web.f_str_licencia(True))
            Else
                'Actualizar
                l_str_mensaje = obj_zona.f_strActualizar(Nothing)
            End If

            'Si no hay error
            If l_str_mensaje <> "" Then
                ' The message from the data layer is appended to the localized save error text.
                Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_mensaje)
            Else
                ' After an insert the id changes from 0 to the new id, so the form switches to
                ' state 0 and is restyled; a plain update keeps the same id and skips this.
                If a_int_idRegistroSeleccionado <> obj_zona.a_int_id Then
                    a_int_idRegistroSeleccionado = obj_zona.a_int_id
                    'El registro ya guardado (nuevo o dúplica) queda en edición
                    a_enu_estadoFormulario = 0
                    s_cambiarEstadoControles()
                End If
                ' Rebinds the parent picker after the save.
                bus_zona.s_enlazar()
            End If
        End Sub

        ''' <summary>
        ''' Builds a WHERE-style condition from the search fields, starting with "1=1" so each
        ''' criterion can be appended with " and ".
        ''' </summary>
        Public Overrides Function f_str_obtenerFiltro() As String
            Dim l_strFiltro As String = "1=1"
            ' Text fields match as substrings, with single quotes doubled inside the literal.
            If txt_zona.Text <> "" Then l_strFiltro = l_strFiltro & " and [zona] like '%" & txt_zona.Text.Replace("'", "''") & "%'"
            If txt_zona_codigo.Text <> "" Then l_strFiltro = l_strFiltro & " and [zona_codigo] like '%" & txt_zona_codigo.Text.Replace("'", "''") & "%'"
            If txt_codigoExterno.Text <> "" Then l_strFiltro = l_strFiltro & " and [codigoExterno] like '%" & txt_codigoExterno.Text.Replace("'", "''") & "%'"
            ' For time and level, the main box is the lower bound and the _bus box the upper
            ' bound; values are written with the invariant culture, so "1,5" becomes ">= 1.5".
            If IsNumeric(txt_tiempoDesplazamiento.Text) Then l_strFiltro = l_strFiltro & " and [tiempoDesplazamiento] >= " & CDbl(txt_tiempoDesplazamiento.Text).ToString(CultureInfo.InvariantCulture)
            If IsNumeric(txt_tiempoDesplazamiento_bus.Text) Then l_strFiltro = l_strFiltro & " and [tiempoDesplazamiento] <= " & CDbl(txt_tiempoDesplazamiento_bus.Text).ToString(CultureInfo.InvariantCulture)
            If IsNumeric(txt_nivel.Text) Then l_strFiltro = l_strFiltro & " and [nivel] >= " & CDbl(txt_nivel.Text).ToString(CultureInfo.InvariantCulture)
            If IsNumeric(txt_nivel_bus.Text) Then l_strFiltro = l_strFiltro & " and [nivel] <= " & CDbl(txt_nivel_bus.Text).ToString(CultureInfo.InvariantCulture)
            ' Only a picked parent (not -1) filters on id_zona.
            If Not bus_zona.ValorSeleccionado = -1 Then l_strFiltro = l_strFiltro & " and [id_zona] =" & CStr(bus_zona.ValorSeleccionado)

            Return l_strFiltro
        End Function

        '**************************************************************************************************************
        'FUNCIONES Y PROCEDIMIENTOS ESPECIFICOS DEL CONTROL
        '**************************************************************************************************************
        Private Sub establecerToolTipAyuda()
            ' Help text is inserted inside single quotes of the client call, so the resource text
            ' is part of a JavaScript string literal.
            txt_zona.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona") & "')"
            txt_zona.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona") & "')"
            txt_zona.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_zona.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_zona_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona_codigo") & "')"
            txt_zona_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona_codigo") & "')"
            txt_zona_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_zona_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_codigoExterno.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_codigoExterno") & "')"
            txt_codigoExterno.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_codigoExterno") & "')"
            txt_codigoExterno.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_codigoExterno.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_tiempoDesplazamiento.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_tiempoDesplazamiento") & "')"
            txt_tiempoDesplazamiento.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_tiempoDesplazamiento") & "')"
            txt_tiempoDesplazamiento.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            ' Assigning onkeypress replaces the pulsaNumero handler set at start-up, so it is
            ' appended again under a comma culture.
            txt_tiempoDesplazamiento.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ",", " pulsaNumero(event,this.id);", "")

            txt_nivel.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_nivel") & "')"
            txt_nivel.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_nivel") & "')"
            txt_nivel.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_nivel.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            bus_zona.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_id_zona")
        End Sub

        ''' <summary>
        ''' Only the click and focus handlers are cleared; blur and keypress still hide an open
        ''' bubble.
        ''' </summary>
        Private Sub quitarToolTipAyuda()
            txt_zona.Attributes.Item("onclick") = ""
            txt_zona.Attributes.Item("onfocus") = ""

            txt_zona_codigo.Attributes.Item("onclick") = ""
            txt_zona_codigo.Attributes.Item("onfocus") = ""

            txt_codigoExterno.Attributes.Item("onclick") = ""
            txt_codigoExterno.Attributes.Item("onfocus") = ""

            txt_tiempoDesplazamiento.Attributes.Item("onclick") = ""
            txt_tiempoDesplazamiento.Attributes.Item("onfocus") = ""

            txt_nivel.Attributes.Item("onclick") = ""
            txt_nivel.Attributes.Item("onfocus") = ""

            bus_zona.textoBocadillo = ""
        End Sub

        ''' <summary>
        ''' Shows the "from/to" captions and the upper-bound boxes used by f_str_obtenerFiltro.
        ''' </summary>
        Private Sub s_mostrarControlesBusqueda()
            lbl_tiempoDesplazamiento_busDesde.Text = Resources.res_controles.desde
            lbl_tiempoDesplazamiento_busA.Text = Resources.res_controles.a
            lbl_tiempoDesplazamiento_busDesde.Visible = True
            lbl_tiempoDesplazamiento_busA.Visible = True
            txt_tiempoDesplazamiento_bus.Visible = True
            lbl_nivel_busDesde.Text = Resources.res_controles.desde
            lbl_nivel_busA.Text = Resources.res_controles.a
            lbl_nivel_busDesde.Visible = True
            lbl_nivel_busA.Visible = True
            txt_nivel_bus.Visible = True

            ' No parent code prefix is shown while searching.
            lbl_zona_codigo_auto.Text = ""
        End Sub

        ''' <summary>
        ''' Hides the upper-bound range boxes outside search state.
        ''' </summary>
        Private Sub s_ocultarControlesBusqueda()
            lbl_tiempoDesplazamiento_busDesde.Visible = False
            lbl_tiempoDesplazamiento_busA.Visible = False
            txt_tiempoDesplazamiento_bus.Visible = False
            lbl_nivel_busDesde.Visible = False
            lbl_nivel_busA.Visible = False
            txt_nivel_bus.Visible = False
        End Sub

        ''' <summary>
        ''' Recomputes the code prefix from the picked parent.
        ''' </summary>
        Private Sub s_codigoZona()
            ' Only for new records in state 0; an existing record keeps the prefix set by
            ' s_enlazar.
            If a_int_idRegistroSeleccionado = 0 And (a_enu_estadoFormulario = 0) Then
                lbl_zona_codigo_auto.Text = f_str_zonaCodigo(bus_zona.ValorSeleccionado, "")
                ' A parent with an empty code leaves no prefix and no dash.
                If lbl_zona_codigo_auto.Text <> "" Then lbl_zona_codigo_auto.Text = lbl_zona_codigo_auto.Text & "-"
            End If
        End Sub

        ''' <summary>
        ''' Loads the zone with the given id and returns its code.
        ''' </summary>
        Private Function f_str_zonaCodigo(ByVal p_int_idzona As Integer, ByVal p_str_codigo As String) As String
            Dim obj_zona As New gen_zona(p_int_idzona, web.f_int_usuarioActual)
            f_str_zonaCodigo = obj_zona.a_str_zona_codigo
        End Function

        ''' <summary>
        ''' Returns the current search filter when it matches at least one zone for the current
        ''' company, else an empty string.
        ''' </summary>
        Private Function f_str_idsLink() As String
            Dim m_str_filtro = f_str_obtenerFiltro()
            ' IIf evaluates both branches before choosing, which is harmless here since both are
            ' plain strings.
            Return IIf(gen_zona.f_dttgen_zonas(m_str_filtro, "", "", web.f_str_empresaActual).Rows.Count > 0, m_str_filtro, "")
        End Function

        ''' <summary>
        ''' Raised by the parent picker when a zone is chosen; rebuilds the code prefix.
        ''' </summary>
        Protected Sub bus_zona_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_zona.seleccionar
            s_codigoZona()
        End Sub

        ''' <summary>
        ''' Puts the code box in the "form" validation group and enables it while editing.
        ''' </summary>
        Private Sub s_controlesEdicion()
            txt_zona_codigo.ValidationGroup = "form"
            txt_zona_codigo.Enabled = True
        End Sub

        ''' <summary>
        ''' Disables the code box when the record is locked.
        ''' </summary>
        Private Sub s_quitarPropiedadesEdicion()
            txt_zona_codigo.Enabled = False
        End Sub

    End Class
End Namespace
