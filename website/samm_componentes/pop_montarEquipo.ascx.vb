' Mounts a chosen child equipment onto a parent equipment, optionally inside a work order, and
' records the parent's hour-meter reading; it can also schedule a fixed visit under the parent's
' contract. s_establecerParametro must run first: it stores the parent id in a_int_idRegistro and
' the order id in ViewState, then rebinds every search control and sets which fields are visible.
' Choosing an equipment in bus_equipo runs s_validarEquipo and narrows the free positions. The add
' button then calls s_montarEquipo, or calls s_editaTraza when the order already holds a mount
' trace. m_bol_visita, kept in ViewState, decides whether the visit fields take part.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes

Partial Public Class controles_equ_pop_montarEquipo
    Inherits Componente

    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Choosing a branch here puts a temporary id_sucursal filter on bus_equipo, in
    ''' bus_sucursal_seleccionar.
    ''' </summary>
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Its selection is the child equipment that gets mounted, and it fires
    ''' bus_multiple_seleccionar.
    ''' </summary>
    Protected WithEvents bus_equipo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_equipoMontado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_posicion As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Stays hidden until the selected child has at least one free position on the parent.
    ''' </summary>
    Protected WithEvents bus_posicion As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblSistema As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_sistema As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lblHorometro As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtHorometro As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' ValidChars is set at runtime to the current culture's decimal separator in
    ''' s_mostrarHorometro.
    ''' </summary>
    Protected WithEvents ftb_horometro As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fecha As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_horometroFuturo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_horometroFuturo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_horometroFuturo As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_promedio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_promedio As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_promedio As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents chb_mostrarTodo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_tempario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tempario As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_notas As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_notas As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Starts disabled on each load unless a work order is present. s_validarEquipo enables it once
    ''' a selection passes validation.
    ''' </summary>
    Protected WithEvents btiAgregar As Global.controles.BotonImagen

#Region "propiedades"
    ''' <summary>
    ''' Identificador de la orden de trabajo.
    ''' </summary>
    Private Property m_int_idOT() As Integer
        Get
            ' A key that was never set returns Nothing, and Nothing converts to 0, so 0 means
            ' there is no work order.
            Return ViewState("a_int_idOT")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idOT") = value
        End Set
    End Property


    ''' <summary>
    ''' Indica que el equipo se visita.
    ''' </summary>
    Private Property m_bol_visita() As Boolean
        Get
            ' When nothing was stored, Nothing converts to False, so the visit fields stay off.
            Return ViewState("m_bol_visita")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_visita") = value
        End Set
    End Property
#End Region


#Region "metodos"
    ''' <summary>
    ''' Expects "equipo|OT", for example "25|310", which gives registro 25 and OT 310, or just "25".
    ''' With no pipe only the equipment id is assigned, and m_int_idOT keeps whatever ViewState
    ''' already holds.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' Each part is converted implicitly to the Integer properties. Non-numeric text would
        ' throw here.
        If p_str.Contains("|") Then
            a_int_idRegistro = p_str.Split("|")(0)
            m_int_idOT = p_str.Split("|")(1)
        Else
            a_int_idRegistro = p_str
        End If

        ' A zero or negative id leaves every control as it was.
        If a_int_idRegistro > 0 Then
            Dim _obj_equipo As New equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)

            Dim _str_sistemas As String = f_str_sistemasEquipo(_obj_equipo)
            ' If the parent's catalog entry defines positions, the equipment search is limited to
            ' the component catalogs those positions accept.
            Dim _dtt_posiciones As DataTable = cat_posicion.f_dttcat_posiciones("[id_catalogo.equipo_equipo]=" & _obj_equipo.a_int_id_catalogo_equipo, "", "", web.f_str_empresaActual())

            s_mostrarHorometro(a_int_idRegistro)

            btiAgregar.Enabled = False
            lbl_mensaje.Text = ""
            bus_equipo.Visible = True
            lbl_equipoMontado.Text = ""
            lbl_posicion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "posicion")
            If _dtt_posiciones.Rows.Count > 0 Then
                ' Candidates must be unmounted (id_equipo=0), must not be the parent, must have
                ' catalog subtype 11, and must have a catalog that appears as a component in one
                ' of the parent catalog's positions.
                bus_equipo.a_str_filtros = "id_equipo=0 and id<>" & a_int_idRegistro & " and cat_catalogo_equipo_id_subtipoCatalogo=" & 11 & " and [id_catalogo.equipo] in (select [id_catalogo.equipo_componente] as id from cat_posicion where [id_catalogo.equipo_equipo]=" & _obj_equipo.a_int_id_catalogo_equipo & ")"
            Else
                ' With no positions defined, the component-catalog condition is dropped.
                bus_equipo.a_str_filtros = "id_equipo=0 and id<>" & a_int_idRegistro & " and cat_catalogo_equipo_id_subtipoCatalogo=" & 11
            End If

            ' The position search is bound empty and hidden; bus_multiple_seleccionar shows it
            ' once a child is chosen.
            bus_posicion.Visible = False
            bus_posicion.s_enlazar()

            lbl_posicion.Visible = False

            bus_equipo.a_bol_omitirRecursividad = True
            bus_equipo.ValorSeleccionado = 0
            bus_equipo.s_enlazar()


            bus_sucursal.a_str_filtros = ""
            bus_sucursal.s_enlazar()

            bus_sistema.ValorSeleccionado = 0
            ' The system search appears only when the parent's catalog and version have active
            ' systems.
            If _str_sistemas <> "" Then
                bus_sistema.Visible = True
                lblSistema.Visible = True
                bus_sistema.a_str_filtroTemporal = "id in (" & _str_sistemas & ")"
                bus_sistema.s_enlazar()
            Else
                lblSistema.Visible = False
                bus_sistema.Visible = False
            End If
            Dim _int_idMontaje As Integer = 0

            ' With a work order the button is usable at once, behind a confirmation prompt.
            ' Without one it waits for s_validarEquipo.
            If m_int_idOT > 0 Then
                btiAgregar.Enabled = True
                ' The resource text goes inside a single-quoted JavaScript literal, so an
                ' apostrophe in it would break the script.
                btiAgregar.OnClientClick = "javascript:if(!confirm('" & res_mensajes.confirmarCambio & "'))return false;"

                'si existe el dato del montaje se cargan los datos
                'Debuelve el id de la traza del montaje
                _int_idMontaje = f_int_idTrazaMontaje()
                ' An existing mount trace switches the form to edit mode. The mounted equipment is
                ' shown by name, the search is hidden, and the notes and the parent's reading come
                ' from the order.
                If _int_idMontaje > 0 Then
                    Dim _obj_traza As New equ_trazabilidad(_int_idMontaje, -1)
                    Dim _obj_equipoTraza As New equ_equipo(_obj_traza.a_int_id_equipo, -1)
                    lbl_equipoMontado.Text = _obj_equipoTraza.a_str_equipo
                    bus_equipo.Visible = False
                    txt_notas.Text = _obj_traza.a_str_trazabilidad
                    s_horometroPadre()
                Else
                    ' Otherwise the date and reading are prefilled from the parent's first
                    ' non-type-3 trace in this order.
                    Dim _int_idTrazaHorometro As Integer = f_int_idTrazaHorometroEquipo()
                    Dim _obj_traza As New equ_trazabilidad(_int_idTrazaHorometro, -1)
                    fec_fecha.FechaSeleccionada = _obj_traza.a_dat_fecha_ff
                    txtHorometro.Text = _obj_traza.a_dbl_horometro
                End If

            Else
                ' Outside a work order the parent's last recorded reading and date are used.
                fec_fecha.FechaSeleccionada = _obj_equipo.a_dat_ultimaLectura_fh
                txtHorometro.Text = _obj_equipo.a_dbl_horometroActual

            End If

            ' Visit scheduling is offered only for a new mount on a parent that has at least one
            ' contract-equipment row.
            If _int_idMontaje > 0 Then
                m_bol_visita = False
            Else
                m_bol_visita = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo=" & a_int_idRegistro, "id", "id", web.f_str_empresaActual("cnt_contratoEquipo")).Rows.Count > 0
            End If

            lbl_promedio.Visible = m_bol_visita
            txt_promedio.Visible = m_bol_visita
            txt_horometroFuturo.Visible = m_bol_visita
            lbl_horometroFuturo.Visible = m_bol_visita
            lbl_tempario.Visible = m_bol_visita
            bus_tempario.Visible = m_bol_visita
            chb_mostrarTodo.Visible = m_bol_visita

            If m_bol_visita Then
                lbl_promedio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_promediohoras")
                lbl_horometroFuturo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "horometroEsperadoTrabajo")
                chb_mostrarTodo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "mostrarTemparios")
                ' Temparios are first filtered by the parent's catalog. After a valid selection,
                ' s_validarEquipo filters them again by the child.
                s_filtrarTemparios(a_int_idRegistro)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Devuelve los ids de los sistemas a los que pertenece el equipo
    ''' </summary>
    Private Function f_str_sistemasEquipo(ByVal p_obj_equipo As equ_equipo) As String
        ' Gets the distinct active system ids for the equipment's catalog and version. They are
        ' flattened into a list that the caller puts inside an "id in (...)" filter.
        Dim _str_sistemas As String = ""
        ' Returns an empty string when the equipment has no catalog, and the caller then hides the
        ' system search.
        If p_obj_equipo.a_int_id_catalogo_equipo > 0 Then
            _str_sistemas = Miscelanea.f_str_campoToComas(cat_sistema_catalogo_equipo.f_dttcat_sistema_catalogo_equipos("active=1 and id_versionEquipo=" & p_obj_equipo.a_int_id_versionEquipo & " and [id_catalogo.equipo]=" & p_obj_equipo.a_int_id_catalogo_equipo, "id_sistema", "distinct id_sistema", web.f_str_empresaActual("cat_sistema_catalogo.equipo ")), "id_sistema", ",")
        End If
        Return _str_sistemas
    End Function


    ''' <summary>
    ''' Busca la trazabilidad del padre en la Order de trabajo y la pone en los controles
    ''' </summary>
    Private Sub s_horometroPadre()
        ' Gets the newest trace for the parent in this order, sorted by fecha_ff descending and
        ' limited to one row, skipping trace type 3.
        Dim dtt_traza As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipotrazabilidad<>" & 3 &
                                        " and id_documento=" & m_int_idOT &
                                        " and id_equipo=" & a_int_idRegistro,
                                                                         "fecha_ff desc", "top 1 id,fecha_ff,horometro,trazabilidad", web.f_str_empresaActual("equ_trazabilidad"))
        ' If no trace is found, the date and reading controls keep their current values.
        If dtt_traza.Rows.Count > 0 Then
            fec_fecha.FechaSeleccionada = dtt_traza.Rows(0).Item("fecha_ff")
            txtHorometro.Text = dtt_traza.Rows(0).Item("horometro")
        End If
    End Sub

    ''' <summary>
    ''' Indica los controles de horometro en la vista
    ''' </summary>
    Public Sub s_mostrarHorometro(ByVal p_int_equipo As Integer)
        ' Shows or hides the reading inputs depending on whether the given equipment handles an
        ' hour meter. It is called for the parent on load and for the child on selection.
        Dim _obj_equipo As New equ_equipo(p_int_equipo, -1)
        Dim _obj_catEquipo As New cat_catalogo_equipo(_obj_equipo.a_int_id_catalogo_equipo, -1)
        If Equipo.f_bol_manejaHorometro(p_int_equipo, True) Then
            txtHorometro.Visible = True
            lblHorometro.Visible = True
            ' The average and future-reading fields come back only when visits are already
            ' enabled.
            If m_bol_visita Then
                txt_promedio.Visible = True
                lbl_promedio.Visible = True
                txt_horometroFuturo.Visible = True
                lbl_horometroFuturo.Visible = True
            End If

            ' The filter's extra allowed character is the culture's decimal separator. When that
            ' separator is a comma, the pulsaNumero client script is also attached to keypress.
            ftb_horometro.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_horometro.ValidChars = "," Then
                txtHorometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            ftb_promedio.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_promedio.ValidChars = "," Then
                txt_promedio.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

        Else
            ' When there is no hour meter the reading is hidden, so s_montarEquipo sends 0 instead
            ' of the text.
            lbl_promedio.Visible = False
            txt_promedio.Visible = False

            txtHorometro.Visible = False
            lblHorometro.Visible = False
            txt_horometroFuturo.Visible = False
            lbl_horometroFuturo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Comprueba que todos lo cotroles tengan valores correctos.
    ''' </summary>
    Private Function f_bol_validarControles() As Boolean
        ' Accumulates a single flag and does not stop early. A child must be selected, and the
        ' reading and the date must parse.
        Dim _bol_validado As Boolean = True
        If bus_equipo.ValorSeleccionado <= 0 Then
            _bol_validado = False
        End If
        If Not IsNumeric(txtHorometro.Text) Then
            _bol_validado = False
        End If
        If Not IsDate(fec_fecha.FechaSeleccionada) Then
            _bol_validado = False
        End If

        ' A future reading asks for visit data. The average cannot be 0 because f_bol_crearVisita
        ' divides by it, so "500" with average "0" fails, and a tempario is required.
        If txt_horometroFuturo.Text <> "" Then
            If Not IsNumeric(txt_promedio.Text) OrElse CDbl(txt_promedio.Text) = 0 Then
                _bol_validado = False
            End If

            If bus_tempario.ValorSeleccionado <= 0 Then
                _bol_validado = False
            End If
        End If

        Return _bol_validado
    End Function

    ''' <summary>
    '''Guarda la información en la tabla de movimiento y genera el montaje. Solo se activa si existe el id del movimiento. 
    ''' </summary>
    Public Sub s_montarEquipo()
        ' Validates the form, checks the reading, then runs three Equipo operations whose returned
        ' texts are joined. Empty text means success, after which an optional visit is created and
        ' OnAceptar is raised.
        Dim _bol_updateSatisfactorio As Boolean = False
        Dim _int_posicion As Integer = 0
        If Not f_bol_validarControles() Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "formularioIncompleto")
            Return
        End If
        lbl_mensaje.Text = ""
        ' A hidden position search, or one with no choice, sends position 0.
        If bus_posicion.Visible AndAlso bus_posicion.ValorSeleccionado > 0 Then
            _int_posicion = bus_posicion.ValorSeleccionado
        End If
        Dim _obj_equipoHijo As New equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
        ' f_str_horometroValido reports a valid reading as an empty string. A hidden reading is
        ' checked as 0.
        If Equipo.f_str_horometroValido(IIf(txtHorometro.Visible, txtHorometro.Text, 0), a_int_idRegistro,
                                        fec_fecha.FechaSeleccionada) = "" Then

            ' The reading update, the movement record and the detail update all run even if an
            ' earlier one returns an error text.
            lbl_mensaje.Text = Equipo.f_str_actualizarHorometro(a_int_idRegistro,
                                                                IIf(txtHorometro.Visible, CDbl(txtHorometro.Text), 0),
                                                                fec_fecha.FechaSeleccionada, web.f_int_usuarioActual, m_int_idOT)
            lbl_mensaje.Text &= Equipo.f_str_registrarMovimientoHaciaEquipo(_obj_equipoHijo, a_int_idRegistro, bus_sistema.ValorSeleccionado,
                                                                            m_int_idOT, fec_fecha.FechaSeleccionada, txt_notas.Text, web.f_int_usuarioActual, _int_posicion, 0)
            lbl_mensaje.Text &= Equipo.f_str_actualizarDetalleEquipos(_obj_equipoHijo.a_int_id, a_int_idRegistro, web.f_int_usuarioActual)
            ' An empty label means none of the three calls reported anything.
            If lbl_mensaje.Text = "" Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoMontado")
                _bol_updateSatisfactorio = True

                ' The child is reloaded after the movement so that the visit and the displayed
                ' name use its new state.
                _obj_equipoHijo = New equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
                ' When a visit is requested, overall success depends only on whether the visit was
                ' inserted.
                If f_bln_registrarVisita() Then
                    _bol_updateSatisfactorio = f_bol_crearVisita(New equ_equipo(a_int_idRegistro, web.f_int_usuarioActual), _obj_equipoHijo)
                End If
            End If

        Else
            lbl_mensaje.Text = res_mensajes.horometroInvalido
        End If
        ' The parent page receives command "montar" with the final message. The button is then
        ' locked so the same form cannot mount again.
        If _bol_updateSatisfactorio Then
            MyBase.OnAceptar(Me, New CommandEventArgs("montar", lbl_mensaje.Text))

            btiAgregar.Enabled = False
            lbl_equipoMontado.Text = _obj_equipoHijo.a_str_equipo
            bus_equipo.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Indica cuando se debe registrar la visita
    ''' </summary>
    Private Function f_bln_registrarVisita() As Boolean
        ' A visit is requested simply by entering any text as the future reading.
        Return txt_horometroFuturo.Text <> ""
    End Function

    ''' <summary>
    ''' Crea la visita del montaje
    ''' </summary>
    ''' <param name="p_obj_equipoPadre">equipo que se lee en ela OT</param>
    ''' <param name="p_obj_equipo">equipo que se monta</param>
    Private Function f_bol_crearVisita(ByVal p_obj_equipoPadre As equ_equipo, ByVal p_obj_equipo As equ_equipo) As Boolean

        ' Only the first contract-equipment row of the parent is used.
        Dim _int_idContratoEquipo As DataTable = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo=" & p_obj_equipoPadre.a_int_id, "id", "id", web.f_str_empresaActual("cnt_contratoEquipo"))
        Dim _obj_visita As New cnt_visitaFija(web.f_int_usuarioActual)


        ' With no contract nothing is inserted, and the result depends on the new visit object's
        ' id.
        If _int_idContratoEquipo.Rows.Count > 0 Then
            Dim _obj_contratoEquipo As New cnt_contratoEquipo(_int_idContratoEquipo.Rows(0).Item("id"), web.f_int_usuarioActual)
            Dim _obj_contrato As New cnt_contrato(_obj_contratoEquipo.a_int_id_contrato, -1)
            ' The visit date is the reading date plus future hours divided by average hours per
            ' day. For example, 400 / 8 gives 50 days later. CDbl parses with the current culture.
            _obj_visita.a_dat_fecha_ff = fec_fecha.FechaSeleccionada.AddDays(CDbl(txt_horometroFuturo.Text) / CDbl(txt_promedio.Text))
            ' A visit falling after the contract's end date is not created, and the message says
            ' so.
            If _obj_visita.a_dat_fecha_ff <= _obj_contrato.a_dat_fechaFin_ff Then
                ' CInt rounds, so the future reading must still be positive after rounding.
                If IsNumeric(txt_horometroFuturo.Text) AndAlso CInt(txt_horometroFuturo.Text) > 0 Then
                    ' Notes longer than the column are truncated, and the truncation also changes
                    ' the text box itself.
                    Dim _int_numCaracteresNota As Integer = columnas.f_int_tamanoColumna("cnt_visitaFija", "visitaFija")
                    If txt_notas.Text.Length > _int_numCaracteresNota Then
                        txt_notas.Text = txt_notas.Text.Substring(0, _int_numCaracteresNota)
                    End If
                    _obj_visita.a_str_visitaFija = txt_notas.Text
                    _obj_visita.a_dat_fechaCreada_ff = Now
                    ' The target reading is the future hours, parsed invariantly after replacing a
                    ' comma with a dot, plus the parent's current reading. For example, "120,5"
                    ' with 3000 gives 3120.5.
                    _obj_visita.a_dbl_horometro = Double.Parse(txt_horometroFuturo.Text.Replace(",", "."), Globalization.CultureInfo.InvariantCulture) + p_obj_equipoPadre.a_dbl_horometroActual
                    _obj_visita.a_int_id_catalogo_tempario = bus_tempario.ValorSeleccionado
                    _obj_visita.a_int_id_contratoEquipo = _int_idContratoEquipo.Rows(0).Item("id")
                    _obj_visita.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cnt_visitaFija"), Nothing)
                    lbl_mensaje.Text &= " <br />" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "visitaCreada") & ",<br/>" & res_metadata.cnt_contrato_contrato & " " & _obj_contrato.a_str_contrato & ": " & _obj_visita.a_dat_fecha_ff
                Else
                    lbl_mensaje.Text &= " <br />" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "visitaNoCreada") & ",<br/>" & res_metadata.cnt_contrato_contrato & " " & _obj_contrato.a_str_contrato & ": " & _obj_visita.a_dat_fecha_ff
                End If
            Else
                lbl_mensaje.Text &= " <br />" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "visitaNoCreada") & ",<br/>" & res_metadata.cnt_contrato_contrato & " " & _obj_contrato.a_str_contrato & ": " & _obj_visita.a_dat_fecha_ff
            End If
        End If
        ' Success is judged by the visit having received an id from the insert.
        Return _obj_visita.a_int_id > 0
    End Function


    ''' <summary>
    ''' Checks whether the selected child can be mounted. Both Equipo checks return resource keys
    ''' from res_etiquetas_equ, and an empty key means the check passed. Success enables the button
    ''' and filters temparios by the child.
    ''' </summary>
    Public Sub s_validarEquipo()
        ' The keys returned by the Equipo checks are looked up in this resource set.
        Dim _rsm_recursos As New System.Resources.ResourceManager("Resources.res_etiquetas_equ", System.Reflection.Assembly.Load("App_GlobalResources"))
        Dim _str_validar As String = ""
        Dim _arl_listaErrores As New ArrayList()
        If bus_equipo.ValorSeleccionado <> a_int_idRegistro Then
            lbl_mensaje.Text = ""
            _str_validar = Equipo.f_str_equipoAptoMontar(bus_equipo.ValorSeleccionado, web.f_str_empresaActual("equ_equipo"))
            ' A child in the enBodega state still counts as mountable, and the comparison ignores
            ' case.
            If _str_validar = "" Or _str_validar.ToLower = enu_estadoEquipo.enBodega.ToString.ToLower Then

                _str_validar = Equipo.f_str_validarMontaje(bus_equipo.ValorSeleccionado, a_int_idRegistro, web.f_str_empresaActual("equ_equipo"))
                If _str_validar <> "" Then
                    s_establecerMensaje(_str_validar, _rsm_recursos)
                End If
            Else
                s_establecerMensaje(_str_validar, _rsm_recursos)
            End If
            ' An empty label means neither check set a message.
            If lbl_mensaje.Text = "" Then
                btiAgregar.Enabled = True
                s_filtrarTemparios(bus_equipo.ValorSeleccionado)
            Else
                ' Any failure is prefixed with the equipoNoMontable text and disables the button.
                lbl_mensaje.Text = res_etiquetas_equ.equipoNoMontable & "<br/>" & lbl_mensaje.Text
                btiAgregar.Enabled = False
            End If
        Else
            ' Selecting the parent itself only reports it and leaves the button as it was.
            lbl_mensaje.Text = bus_equipo.TextoSeleccionado & ": " & res_etiquetas_equ.equipoEnMontaje
        End If
    End Sub


    ''' <summary>
    ''' When "show all" is checked the current filter stays as it is. Otherwise temparios are
    ''' limited to those actively linked to the equipment's catalog, and one becomes mandatory.
    ''' </summary>
    Private Sub s_filtrarTemparios(ByVal p_int_idEquipo As Integer)
        If Not chb_mostrarTodo.Checked Then
            Dim _obj_equipo As New equ_equipo(p_int_idEquipo, -1)
            bus_tempario.a_str_filtroTemporal = "id in (select [id_catalogo.tempario] from [cat_catalogo.equipo_catalogo.tempario] where active=1 and [id_catalogo.equipo]=" & _obj_equipo.a_int_id_catalogo_equipo & ")"
            bus_tempario.a_bln_obligatorio = True
            bus_tempario.s_enlazar()
        End If
    End Sub

    ''' <summary>
    ''' Muestra un mensaje en pantalla y si el mensaje es equipoEnMontaje busca al equipo padre y pone su serial
    ''' </summary>
    ''' <param name="p_str_mensaje">Key del recurso de mensajes</param>
    ''' <param name="p_rsm_recursos">Objeto de recursos de mensajes</param>
    Private Sub s_establecerMensaje(ByVal p_str_mensaje As String, ByRef p_rsm_recursos As System.Resources.ResourceManager)
        ' For the equipoEnMontaje key, the selected equipment's a_int_id_equipo is loaded as the
        ' equipment it sits on, and that serial is added to the message.
        If p_str_mensaje = "equipoEnMontaje" Then
            Dim _obj_traza As New equ_equipo(bus_equipo.ValorSeleccionado, -1)
            Dim _obj_equipoPadre As New equ_equipo(_obj_traza.a_int_id_equipo, -1)
            lbl_mensaje.Text = p_rsm_recursos.GetString(p_str_mensaje) & " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial") & ": " & _obj_equipoPadre.a_str_equipo_serial
        Else
            lbl_mensaje.Text = p_rsm_recursos.GetString(p_str_mensaje)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Without a work order it always mounts. With one it edits the existing mount trace or mounts
    ''' a new one. An empty message afterwards is replaced by a generic success text.
    ''' </summary>
    Protected Sub btiAgregar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAgregar.Click
        lbl_mensaje.Text = ""
        If m_int_idOT = 0 And a_int_idRegistro > 0 Then 'Si no hay ot es por que esta en pre-montaje
            s_montarEquipo()
        Else
            If a_int_idRegistro > 0 Then 'Si hay id de equipo es por que ya esta autorizado
                Dim _int_idMontaje As Integer = f_int_idTrazaMontaje()
                If _int_idMontaje > 0 Then 'Si hay id de traza se edita la traza existente
                    s_editaTraza(_int_idMontaje)
                Else 'Si no hay id de traza se realiza el montaje
                    s_montarEquipo()
                End If
            End If
        End If
        If lbl_mensaje.Text = "" Then
            lbl_mensaje.Text = res_mensajes.actualizacionSatisfactoria
        End If
    End Sub

    ''' <summary>
    ''' Only the notes change. The movement is registered again with the trace's own uid and eid.
    ''' </summary>
    Private Sub s_editaTraza(ByVal p_int_traza As Integer)
        Dim _obj_traza As New equ_trazabilidad(p_int_traza, web.f_int_usuarioActual)
        Dim _obj_equipoHijo As New equ_equipo(_obj_traza.a_int_id_equipo, web.f_int_usuarioActual)
        _obj_traza.a_str_trazabilidad = txt_notas.Text
        lbl_mensaje.Text = Equipo.f_str_regMovimiento(_obj_traza, _obj_equipoHijo,
                                    _obj_traza.f_str_getUid, _obj_traza.f_str_getEid)
    End Sub

    ''' <summary>
    ''' Finds the first type-4 trace, ordered by id, in this order whose parent is this equipment.
    ''' It returns 0 when there is none.
    ''' </summary>
    Private Function f_int_idTrazaMontaje() As Integer
        Dim _int_idMontaje As Integer
        Dim _dtt_traza As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_int_idOT &
                                                                               "and id_equipo_padre=" & a_int_idRegistro &
                                                                               " and id_tipoTrazabilidad=" & 4,
                                                                                "id", "id,id_equipo,id_tipotrazabilidad", web.f_str_empresaActual("equ_trazabilidad"))
        If _dtt_traza.Rows.Count > 0 Then
            _int_idMontaje = CInt(_dtt_traza.Rows(0).Item("id"))
        Else
            _int_idMontaje = 0
        End If
        Return _int_idMontaje
    End Function

    ''' <summary>
    ''' Reads all of this equipment's traces in the order and filters them in memory. It returns the
    ''' first one that is not type 3, or the Integer default of 0.
    ''' </summary>
    Protected Friend Function f_int_idTrazaHorometroEquipo() As Integer
        Dim _int_idTrazaHorometro As Integer
        Dim _dtt_traza As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_int_idOT &
                                                                       "and id_equipo=" & a_int_idRegistro,
                                                                        "id", "id,id_equipo,id_tipotrazabilidad", web.f_str_empresaActual("equ_trazabilidad"))
        Dim _dtv_traza As New DataView(_dtt_traza)
        _dtv_traza.RowFilter = "id_tipotrazabilidad<>" & 3
        If _dtv_traza.Count > 0 Then
            _int_idTrazaHorometro = _dtv_traza(0).Item("id")
        End If
        Return _int_idTrazaHorometro
    End Function

    ''' <summary>
    ''' Validates the selection, then rebuilds the position search from the positions that are still
    ''' free.
    ''' </summary>
    Protected Sub bus_multiple_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        s_validarEquipo()


        If bus_equipo.ValorSeleccionado > 0 Then
            Dim _obj_equipo As New equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)
            Dim _obj_equipoHijo As New equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
            ' The reading inputs now follow the child's hour-meter capability, not the parent's.
            s_mostrarHorometro(bus_equipo.ValorSeleccionado)

            ' Positions already used under this parent come from its traces that have a position,
            ' grouped by equipment and position.
            Dim _dtt_traza As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_posicion>0 and id_equipo_padre=" & a_int_idRegistro &
                                " ) group by (id_equipo), (id_posicion", "id_equipo",
                                                        "max(fechaModificacion) as fecha ,id_posicion",
                                                        web.f_str_empresaActual)
            Dim _str_posicionesNoDisponibles As String = ""
            Dim _dtt_posicionesAUsar As New DataTable
            For Each _dr_traza As DataRow In _dtt_traza.Rows
                ' Builds a list with a leading comma, for example ",3,8", and Substring(1) below
                ' turns it into "3,8".
                _str_posicionesNoDisponibles = _str_posicionesNoDisponibles & "," & _dr_traza.Item("id_posicion")
            Next
            ' With no used positions, the "id not in" clause is left out.
            If _str_posicionesNoDisponibles.Trim <> "" Then
                _str_posicionesNoDisponibles = _str_posicionesNoDisponibles.Substring(1)
                _dtt_posicionesAUsar = cat_posicion.f_dttcat_posiciones("id not in(" & _str_posicionesNoDisponibles &
                                                                     ") and [id_catalogo.equipo_equipo]=" & _obj_equipo.a_int_id_catalogo_equipo &
                                                                     " and [id_catalogo.equipo_componente]=" & _obj_equipoHijo.a_int_id_catalogo_equipo,
                                                                     "", "id", web.f_str_empresaActual)

            Else
                _dtt_posicionesAUsar = cat_posicion.f_dttcat_posiciones("[id_catalogo.equipo_equipo]=" & _obj_equipo.a_int_id_catalogo_equipo &
                                                                     " and [id_catalogo.equipo_componente]=" & _obj_equipoHijo.a_int_id_catalogo_equipo,
                                                                     "", "id", web.f_str_empresaActual)
            End If
            ' If any free position fits both the parent and child catalogs, choosing one becomes
            ' mandatory. Otherwise the search is hidden and optional.
            If _dtt_posicionesAUsar.Rows.Count > 0 Then
                If _str_posicionesNoDisponibles.Trim <> "" Then
                    bus_posicion.a_str_filtros = "id not in(" & _str_posicionesNoDisponibles & ") and [id_catalogo.equipo_equipo]=" & _obj_equipo.a_int_id_catalogo_equipo & " and [id_catalogo.equipo_componente]=" & _obj_equipoHijo.a_int_id_catalogo_equipo
                Else
                    bus_posicion.a_str_filtros = "[id_catalogo.equipo_equipo]=" & _obj_equipo.a_int_id_catalogo_equipo & " and [id_catalogo.equipo_componente]=" & _obj_equipoHijo.a_int_id_catalogo_equipo
                End If

                bus_posicion.Visible = True
                bus_posicion.a_bln_obligatorio = True
                bus_posicion.s_enlazar()
                lbl_posicion.Visible = True
            Else
                bus_posicion.Visible = False
                bus_posicion.a_bln_obligatorio = False
                bus_posicion.s_enlazar()
                lbl_posicion.Visible = False
            End If
        Else
            ' With no child selected there is nothing to place, so the position search is hidden.
            bus_posicion.Visible = False
            bus_posicion.a_bln_obligatorio = False
            bus_posicion.s_enlazar()
            lbl_posicion.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' When checked, the temporary filter is cleared so every tempario is listed. When unchecked,
    ''' the list is filtered again by the selected child; with no selection it is left unchanged.
    ''' </summary>
    Protected Sub chb_mostrarTodo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_mostrarTodo.CheckedChanged
        If chb_mostrarTodo.Checked Then
            bus_tempario.a_str_filtroTemporal = ""
            bus_tempario.a_bln_obligatorio = True
            bus_tempario.s_enlazar()
        Else
            If bus_equipo.ValorSeleccionado > 0 Then
                s_filtrarTemparios(bus_equipo.ValorSeleccionado)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Narrows the equipment search to the chosen branch through a temporary filter and rebinds it.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        bus_equipo.a_str_filtroTemporal = "id_sucursal=" & bus_sucursal.ValorSeleccionado
        bus_equipo.s_enlazar()
    End Sub
End Class
End Namespace
