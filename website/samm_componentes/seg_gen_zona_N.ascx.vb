' Edits, displays and searches zone records that form a tree: each zone may point to a parent
' zone, and its full code is the parent's code, a hyphen, then its own segment. The form state
' held in a_enu_estadoFormulario selects one of three layouts in s_cambiarEstadoControles: detail
' (locked), search (cleared, with range boxes) or popup edit/duplicate (editable). s_enlazar loads
' a record, splits its code into the parent prefix label and the own-segment textbox, and picks
' the state from permissions. The save button either rebuilds the full code and level and inserts
' or updates the record, or builds a SQL filter from the boxes and redirects to the listing page.
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_gen_zona_N
    Inherits formularioASCX

#Region "Variables"
    'Atributos lógicos
    Private m_bol_registroEditable As Boolean


#End Region

#Region "Eventos"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels and the decimal-key setup are built on the first request only; on postbacks the
        ' controls keep their values through view state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    'BOTON GUARDAR
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving happens only in the popup edit and duplicate states. If s_guardarFormulario
        ' throws, the grid is not refreshed and the window stays open.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.emergenteEditar Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EditarDuplicar Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Me.Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' In search state no record is written: the grid is refreshed with the filter text,
            ' and the page moves to the listing with the filter registered.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
            ' f_str_idsLink runs the filter once more and registers an empty filter when no zone
            ' matches.
            Response.Redirect(web.f_str_limpiarUrl("gen_zona.aspx?f=" & web.f_str_registrarFiltro(f_str_idsLink)))
        End If
    End Sub
    ' CheckBox de AyudaCampo
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Métodos"

    Public Sub s_inicializarControles()
        lbl_zona.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
        lbl_zona_codigo.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona_codigo")
        lbl_tiempoDesplazamiento.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_tiempodesplazamiento")
        ' Only the current culture's decimal separator is accepted as an extra character in the
        ' travel-time box.
        ftb_tiempoDesplazamiento.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'si la coma es el monodecimal, al pulsar la coma rellena también la parte decimal con ceros
        If ftb_tiempoDesplazamiento.ValidChars = "," Then
            txt_tiempoDesplazamiento.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_nivel.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_nivel")
        lbl_id_zona.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_id_zona")
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

        ' Fields shared across the three layouts are set here, so every state gets the same labels
        ' whatever its later CSS.
        bus_zona.a_str_pagina = "zona"
        lbl_codigoExterno.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_codigoexterno")

    End Sub

    ''' <summary>
    ''' The base class runs first, then at most one block applies. Emergente edit and duplicate
    ''' share the last block, and any other state gets only the base behaviour. The suffixes "_blo"
    ''' (locked) and "_bus" (search) select the CSS style for each layout.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Detalle Then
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
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' Search starts from empty boxes, so no values from a loaded record leak into the
            ' filter.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_zona.CssClass = "txt_formulario_bus"
            txt_zona_codigo.CssClass = "txt_formulario_bus"
            txt_codigoExterno.CssClass = "txt_formulario_bus"
            txt_tiempoDesplazamiento.CssClass = "txt_numero_bus"
            txt_nivel.CssClass = "txt_entero_bus"
            bus_zona.CssClass = "_bus"
            bus_zona.a_bol_postBack = False
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.emergenteEditar Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EditarDuplicar Then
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
    ''' The "_bus" upper-bound boxes and the parent-code prefix label are not cleared here;
    ''' s_mostrarControlesBusqueda resets the prefix label.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_zona.Text = ""
        txt_zona_codigo.Text = ""
        txt_codigoExterno.Text = ""
        txt_tiempoDesplazamiento.Text = ""
        txt_nivel.Text = ""

        bus_zona.s_limpiar()

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_zona.ClientID)
    End Sub

    'ENLAZAR
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Zero or negative ids change nothing, so the controls keep whatever they already hold.
        If p_int_idRegistro > 0 Then

            Dim lobj_zona As New capadatos.samm_datos.gen_zona(p_int_idRegistro, web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid read here is what the editability check below is run against.
            a_str_uid = lobj_zona.f_str_getUid()

            'Verificar si tiene permiso de edición para el guid obtenido. Si no existe, es registro editable.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_zona")

            If Not m_bol_registroEditable Then
                ' For a read-only record, auxiliary fields such as a_str_zona_aux are filled so
                ' the parent can be shown as text instead of being selected.
                lobj_zona.f_str_enlazarAuxiliares()
            End If

            txt_zona.Text = lobj_zona.a_str_zona
            ' The parent's code is read by building a gen_zona for the parent id with user -1.
            lbl_zona_codigo_auto.Text = New capadatos.samm_datos.gen_zona(lobj_zona.a_int_id_zona, -1).a_str_zona_codigo
            If lbl_zona_codigo_auto.Text <> "" Then
                ' Example: parent code "01" and own code "01-05". The length 5 is greater than 2,
                ' so Substring(3) gives "05" (the +1 skips the hyphen), and the label below
                ' becomes "01-". When the own code is not longer than the parent's, the segment
                ' box is left empty.
                If lobj_zona.a_str_zona_codigo <> "" And lobj_zona.a_str_zona_codigo.Length > lbl_zona_codigo_auto.Text.Length Then
                    'Mostramos solo el trozo del codigo que no corresponde al codigo del padre
                    txt_zona_codigo.Text = lobj_zona.a_str_zona_codigo.Substring(lbl_zona_codigo_auto.Text.Length + 1)
                Else
                    txt_zona_codigo.Text = ""
                End If
                lbl_zona_codigo_auto.Text = lbl_zona_codigo_auto.Text & "-"
            Else
                ' With no parent code, the whole code is edited in the textbox and the prefix
                ' label stays empty.
                txt_zona_codigo.Text = lobj_zona.a_str_zona_codigo
            End If
            ' "{0:F}" uses the current culture's decimals and separator, so 1.5 shows as "1.50" or
            ' "1,50".
            txt_tiempoDesplazamiento.Text = String.Format("{0:F}", lobj_zona.a_dbl_tiempoDesplazamiento)
            txt_nivel.Text = lobj_zona.a_int_nivel

            If m_bol_registroEditable Then
                ' Editable records bind the picker by id so the parent can be changed; read-only
                ' ones only show its text.
                bus_zona.ValorSeleccionado = lobj_zona.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = lobj_zona.a_str_zona_aux
            End If
            ' This excludes the record itself from the parent picker, so a zone cannot be chosen
            ' as its own parent.
            bus_zona.a_str_filtroTemporal = "id<>" & p_int_idRegistro

            ' Edit mode needs both an editable uid and the matching create or edit permission;
            ' every other case falls back to detail.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.emergenteEditar

                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.emergenteEditar
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Detalle
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Detalle
            End If

            If lobj_zona.a_str_codigoExterno <> "" Then
                txt_codigoExterno.Text = lobj_zona.a_str_codigoExterno
            Else
                txt_codigoExterno.Text = ""
            End If

        End If
    End Sub

    ''' <summary>
    ''' s_codigoZona only fills the prefix for a new record already in emergenteEditar state, so
    ''' that state must be set before this is called.
    ''' </summary>
    Public Sub s_marcarFamiliaPadre(ByVal p_int_idfamiliaPadre As Integer)
        bus_zona.ValorSeleccionado = p_int_idfamiliaPadre
        s_codigoZona()
    End Sub

    'GUARDAR
    Public Sub s_guardarFormulario()
        ' Id 0 means a new record; any other id is updated in place.
        Dim lgen_zona As New capadatos.samm_datos.gen_zona(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim lstr_resultado As String = ""

        lgen_zona.a_str_zona = txt_zona.Text
        ' Full code is prefix plus segment: "01-" & "05" gives "01-05".
        lgen_zona.a_str_zona_codigo = lbl_zona_codigo_auto.Text & txt_zona_codigo.Text
        lgen_zona.a_str_codigoExterno = txt_codigoExterno.Text

        If txt_tiempoDesplazamiento.Text <> "" Then
            ' CDbl parses with the current culture and throws on text that is not a number. An
            ' empty box keeps the value already in the object.
            lgen_zona.a_dbl_tiempoDesplazamiento = CDbl(txt_tiempoDesplazamiento.Text)
        End If
        ' Level is the count of hyphen-separated parts: "01-05" gives 2, and an empty code still
        ' gives 1 because Split returns one element. A hyphen typed inside the segment also raises
        ' the level.
        lgen_zona.a_int_nivel = lgen_zona.a_str_zona_codigo.Split("-"c).Length
        ' -1 means no parent chosen; the object's parent id is then left as loaded.
        If bus_zona.ValorSeleccionado <> -1 Then
            lgen_zona.a_int_id_zona = bus_zona.ValorSeleccionado
        End If

        If Me.a_int_idRegistroSeleccionado = 0 Then
            lstr_resultado = lgen_zona.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' Duplication copies the intermediate-table rows from the source record to the new id,
            ' and only after the insert returned no error.
            If lstr_resultado = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.EditarDuplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_zona", Me.a_int_idRegistroDuplicar, lgen_zona.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("gen_zona"), web.f_str_licencia(True))
            End If
        Else
            lstr_resultado = lgen_zona.f_strActualizar(Nothing)
        End If

        ' The data layer signals failure with a non-empty message, which is raised with the
        ' save-error text in front.
        If lstr_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_resultado)
        Else
            ' After an insert the new id is kept, and the layout is rebuilt for an existing
            ' record.
            If Me.a_int_idRegistroSeleccionado <> lgen_zona.a_int_id Then
                Me.a_int_idRegistroSeleccionado = lgen_zona.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
        bus_zona.s_enlazar()

    End Sub

    ''' <summary>
    ''' Starting from "1=1" lets each criterion be appended as " and ...". Text criteria use LIKE
    ''' with single quotes doubled, so a'b becomes '%a''b%'.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim lstr_filtro As String = "1=1"
        Dim ldbl_valor As Double
        Dim lint_valor As Integer


        If txt_zona.Text <> "" Then
            lstr_filtro = lstr_filtro & " and [zona] like '%" & txt_zona.Text.Replace("'", "''") & "%'"
        End If

        If txt_zona_codigo.Text <> "" Then
            lstr_filtro = lstr_filtro & " and [zona_codigo] like '%" & txt_zona_codigo.Text.Replace("'", "''") & "%'"
        End If

        If txt_codigoExterno.Text <> "" Then
            lstr_filtro = lstr_filtro & " and [codigoExterno] like '%" & txt_codigoExterno.Text.Replace("'", "''") & "%'"
        End If

        ' The main box is the lower bound and the "_bus" box the upper bound. Values that do not
        ' parse are skipped without a message. Numbers are written in invariant culture: "1,5"
        ' typed in a comma culture becomes ">= 1.5".
        If txt_tiempoDesplazamiento.Text <> "" AndAlso Double.TryParse(txt_tiempoDesplazamiento.Text, ldbl_valor) Then
            lstr_filtro = lstr_filtro & " and [tiempoDesplazamiento] >= " & ldbl_valor.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_tiempoDesplazamiento_bus.Text <> "" AndAlso Double.TryParse(txt_tiempoDesplazamiento_bus.Text, ldbl_valor) Then
            lstr_filtro = lstr_filtro & " and [tiempoDesplazamiento] <= " & ldbl_valor.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_nivel.Text <> "" AndAlso Integer.TryParse(txt_nivel.Text, lint_valor) Then
            lstr_filtro = lstr_filtro & " and [nivel] >= " & lint_valor
        End If
        If txt_nivel_bus.Text <> "" AndAlso Integer.TryParse(txt_nivel_bus.Text, lint_valor) Then
            lstr_filtro = lstr_filtro & " and [nivel] <= " & lint_valor
        End If
        ' A parent chosen in the picker limits results to that parent's direct children.
        If bus_zona.ValorSeleccionado <> -1 Then
            lstr_filtro = lstr_filtro & " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If

        Return lstr_filtro
    End Function

    'MOSTRAR AYUDACAMPO
    Private Sub establecerToolTipAyuda()
        ' Each field shows its help bubble on click or focus and hides it on blur or key press.
        txt_zona.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona") & "')"
        txt_zona.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona") & "')"
        txt_zona.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_zona.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_zona_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona_codigo") & "')"
        txt_zona_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_zona_codigo") & "')"
        txt_zona_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_zona_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_codigoExterno.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_codigoExterno") & "')"
        txt_codigoExterno.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_codigoExterno") & "')"
        txt_codigoExterno.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_codigoExterno.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_tiempoDesplazamiento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_tiempoDesplazamiento") & "')"
        txt_tiempoDesplazamiento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_tiempoDesplazamiento") & "')"
        txt_tiempoDesplazamiento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This replaces the onkeypress set in s_inicializarControles, so the comma-decimal handler
        ' is appended again here.
        txt_tiempoDesplazamiento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_tiempoDesplazamiento.ValidChars = ",", " pulsaNumero(event,this.id);", "")

        txt_nivel.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_nivel") & "')"
        txt_nivel.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_nivel") & "')"
        txt_nivel.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_nivel.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_zona.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_id_zona")

    End Sub
    ' QUITAR AYUDACAMPO
    Private Sub quitarToolTipAyuda()
        ' Only the show handlers are cleared; the hide handlers on blur and key press stay, and so
        ' does the comma handling.
        txt_zona.Attributes("onclick") = ""
        txt_zona.Attributes("onfocus") = ""

        txt_zona_codigo.Attributes("onclick") = ""
        txt_zona_codigo.Attributes("onfocus") = ""

        txt_codigoExterno.Attributes("onclick") = ""
        txt_codigoExterno.Attributes("onfocus") = ""

        txt_tiempoDesplazamiento.Attributes("onclick") = ""
        txt_tiempoDesplazamiento.Attributes("onfocus") = ""

        txt_nivel.Attributes("onclick") = ""
        txt_nivel.Attributes("onfocus") = ""

        bus_zona.textoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
        ' The range labels read "from" and "to" from the resources, around the two bound boxes.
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
        ' The prefix is cleared because the search filter matches the code textbox text on its
        ' own.
        lbl_zona_codigo_auto.Text = ""
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        lbl_tiempoDesplazamiento_busDesde.Visible = False
        lbl_tiempoDesplazamiento_busA.Visible = False
        txt_tiempoDesplazamiento_bus.Visible = False
        lbl_nivel_busDesde.Visible = False
        lbl_nivel_busA.Visible = False
        txt_nivel_bus.Visible = False
    End Sub

    Private Sub s_codigoZona()
        ' The prefix is computed only for a new record in popup edit. An existing record keeps the
        ' prefix set by s_enlazar.
        If Me.a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.emergenteEditar Then
            'Si es un alta, obtenemos el código del padre.
            lbl_zona_codigo_auto.Text = f_str_zonaCodigo(bus_zona.ValorSeleccionado, "")
            If lbl_zona_codigo_auto.Text <> "" Then
                lbl_zona_codigo_auto.Text = lbl_zona_codigo_auto.Text & "-"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the stored code of the zone with the given id, read through a fresh gen_zona.
    ''' </summary>
    Private Function f_str_zonaCodigo(ByVal p_int_idzona As Integer, ByVal p_str_codigo As String) As String
        Dim lobj_zona As capadatos.samm_datos.gen_zona

        lobj_zona = New capadatos.samm_datos.gen_zona(p_int_idzona, web.f_int_usuarioActual)

        Return lobj_zona.a_str_zona_codigo
    End Function

    Private Function f_str_idsLink() As String

        ' The filter is built twice: once to count matching zones, once as the value returned.
        Return IIf(capadatos.samm_datos.gen_zona.f_dttgen_zonas(f_str_obtenerFiltro(), "", "", web.f_str_empresaActual).Rows.Count > 0, f_str_obtenerFiltro, "")
    End Function

    ' Evento del buscador avanzado
    Protected Sub bus_zona_seleccionar(sender As Object, e As EventArgs) Handles bus_zona.seleccionar
        ' Choosing a new parent in the picker recomputes the prefix for a new record.
        s_codigoZona()
    End Sub
#End Region

#Region "Seguimiento"

    ''' <summary>
    ''' The code box joins the "form" validation group and is enabled only in the edit and duplicate
    ''' states.
    ''' </summary>
    Private Sub s_controlesEdicion()

        'Se activan los validationGroup
        txt_zona_codigo.ValidationGroup = "form"

        'Las propiedades que tienen el campo de identificación único se activan
        txt_zona_codigo.Enabled = True

    End Sub

    ''' <summary>
    ''' Detail and search states both disable the code box.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        txt_zona_codigo.Enabled = False
    End Sub

#End Region

End Class
End Namespace
