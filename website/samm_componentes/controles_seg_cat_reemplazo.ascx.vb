' Code-behind for a user control that edits, lists and searches replacement links between two
' spare-part catalog entries. A query-string flag on first load picks plain replacement mode or
' supersede mode, and the choice is kept in ViewState. In supersede mode, each part selection is
' checked through a Repuestos instance, and the result sets a ViewState flag that saving requires.
' The form state inherited from formularioASCX decides whether the selectors are required, styled
' for search or locked, and whether they post back on selection. After a save or search, the
' parent is told to refresh its grid through OnActualizaGrilla.
Imports System.Web.UI.WebControls
Imports samm_logica.Validaciones
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI
Imports website.samm_web

Namespace samm_componentes

    Partial Public Class controles_seg_cat_reemplazo
        Inherits website.samm_web.formularioASCX

        ''' <summary>
        ''' Stored in ViewState so the mode chosen on the first request survives postbacks. A
        ''' missing key reads as False.
        ''' </summary>
        Private Property m_bol_reemplazo() As Boolean
            Get
                Return ViewState("m_bol_reemplazo")
            End Get
            Set(ByVal value As Boolean)
                ViewState("m_bol_reemplazo") = value
            End Set
        End Property

        ''' <summary>
        ''' Gates saving. The selector handlers set it, and s_enlazar clears it. It lives in
        ''' ViewState because the selection postback and the save postback are separate requests.
        ''' </summary>
        Private Property m_bol_puedeSuperceder() As Boolean
            Get
                Return ViewState("m_bol_puedeSuperceder")
            End Get
            Set(ByVal value As Boolean)
                ViewState("m_bol_puedeSuperceder") = value
            End Set
        End Property

        ''' <summary>
        ''' A plain field, so it is only meaningful during the request in which s_enlazar ran.
        ''' </summary>
        Private m_bol_registroEditable As Boolean
        Private m_repuesto As Repuestos

        ''' <summary>
        ''' m_repuesto is rebuilt on every request because the selection handlers and
        ''' s_actualizarReferencias use it on postbacks. Labels and mode are set up only on the
        ''' first request.
        ''' </summary>
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            m_repuesto = New Repuestos
            If Not IsPostBack Then
                s_inicializarControles()
            End If
        End Sub

        Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

            ' s_guardarFormulario reports rule failures through lbl_mensaje rather than by
            ' exception, so an empty label is the signal that the save went through and the grid
            ' may refresh.
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.eInserta Or Me.a_enu_estadoFormulario = enu_estadoFormulario.eDuplica Then
                s_guardarFormulario()
                If lbl_mensaje.Text = "" Then
                    OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                    Dim l_up As UpdatePanel
                    ' Assumes the master page contains an UpdatePanel named upp_barra. It is
                    ' updated so the toolbar reflects the newly saved record.
                    l_up = CType(Page.Master.FindControl("upp_barra"), UpdatePanel)
                    l_up.Update()
                End If
            ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.eBusca Then
                ' In search mode the same button sends the built WHERE condition to the parent
                ' grid instead of saving.
                Dim l_str_filtro As String = Me.f_str_obtenerFiltro
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", l_str_filtro))
            End If
        End Sub

        Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
            If chb_ayudaCampo.Checked Then
                establecerToolTipAyuda()
            Else
                quitarToolTipAyuda()
            End If
        End Sub

        Public Sub s_inicializarControles()
            lbl_id_catalogo_repuesto.Text = Resources.res_metadata.cat_reemplazo_id_catalogo_repuesto
            lbl_id_catalogo_repuesto_1.Text = Resources.res_metadata.cat_reemplazo_id_catalogo_repuesto_1
            vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

            s_esReemplazo()
        End Sub

        ''' <summary>
        ''' The base call runs first. Each state then sets whether the selectors are required and
        ''' their CSS class: "_blo" in list, "_bus" in search, and none in insert or duplicate.
        ''' </summary>
        Protected Overrides Sub s_cambiarEstadoControles()
            MyBase.s_cambiarEstadoControles()

            If Me.a_enu_estadoFormulario = enu_estadoFormulario.eLista Then
                s_ocultarControlesBusqueda()
                s_quitarPropiedadesEdicion()
                bus_catalogo_repuesto.CssClass = "_blo"
                bus_catalogo_repuesto_1.CssClass = "_blo"
            End If
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.eBusca Then
                s_limpiarControles()
                s_mostrarControlesBusqueda()
                s_quitarPropiedadesEdicion()
                bus_catalogo_repuesto.CssClass = "_bus"
                bus_catalogo_repuesto_1.CssClass = "_bus"
            End If
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.eInserta Or Me.a_enu_estadoFormulario = enu_estadoFormulario.eDuplica Then
                s_ocultarControlesBusqueda()
                s_controlesEdicion()
                bus_catalogo_repuesto.CssClass = ""
                bus_catalogo_repuesto_1.CssClass = ""
            End If
            ' Runs last so the selectors' post-back setting follows the final state.
            s_controlesParaRemmplazo()
        End Sub

        Public Overrides Sub s_limpiarControles()
            bus_catalogo_repuesto.s_limpiar()
            bus_catalogo_repuesto_1.s_limpiar()

        End Sub

        Public Overrides Sub Focus()
        End Sub

        ''' <summary>
        ''' Ids of zero or less leave the control untouched. For a positive id, the record is
        ''' loaded, its uid is stored, and the form state is chosen from editability and the create
        ''' or edit permissions.
        ''' </summary>
        Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
            If p_int_idRegistro > 0 Then
                Dim l_rli_registro As cat_reemplazo
                l_rli_registro = New cat_reemplazo(p_int_idRegistro, web.f_int_usuarioActual)

                a_int_idRegistroSeleccionado = p_int_idRegistro
                a_str_uid = l_rli_registro.f_str_getUid()
                ' Cleared so that an edit cannot be saved until a part is selected again and its
                ' selection handler sets the flag.
                m_bol_puedeSuperceder = False

                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_reemplazo")

                ' A locked record shows the auxiliary description texts in the selectors. An
                ' editable one sets the selected ids and blanks the text.
                If Not m_bol_registroEditable Then
                    l_rli_registro.f_str_enlazarAuxiliares()
                End If

                If m_bol_registroEditable Then
                    bus_catalogo_repuesto.ValorSeleccionado = l_rli_registro.a_int_id_catalogo_repuesto
                    bus_catalogo_repuesto.a_str_texto = ""
                Else
                    bus_catalogo_repuesto.a_str_texto = l_rli_registro.a_str_catalogo_repuesto_aux
                End If

                If m_bol_registroEditable Then
                    bus_catalogo_repuesto_1.ValorSeleccionado = l_rli_registro.a_int_id_catalogo_repuesto_1
                    bus_catalogo_repuesto_1.a_str_texto = ""
                Else
                    bus_catalogo_repuesto_1.a_str_texto = l_rli_registro.a_str_catalogo_repuesto_1_aux
                End If

                If m_bol_registroEditable Then

                    If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.eInserta
                        Exit Sub
                    End If

                    If Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.eInserta
                        Exit Sub
                    End If

                    Me.a_enu_estadoFormulario = enu_estadoFormulario.eLista
                    Exit Sub

                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.eLista
                    Exit Sub

                End If
            End If
        End Sub

        Public Sub s_guardarFormulario()
            ' Checks run in order: the two parts must differ, then the selection flag must be set.
            ' Each failure leaves a message in lbl_mensaje and stops without saving.
            If f_bol_repuestosIguales() Then

                lbl_mensaje.Text = Resources.res_mensajes.repuestosIguales
                Exit Sub

            Else
                lbl_mensaje.Text = ""

                If Not m_bol_puedeSuperceder Then
                    lbl_mensaje.Text = Resources.res_mensajes.estadoNoPermitidoGuardar
                    Exit Sub
                End If

                Dim l_rli_registro As cat_reemplazo
                l_rli_registro = New cat_reemplazo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

                Dim l_str_mensaje As String = ""
                ' The type id is 1 for replacement mode and 2 for supersede mode.
                If m_bol_reemplazo Then
                    l_rli_registro.a_int_id_tipoReemplazo = 1

                Else
                    l_rli_registro.a_int_id_tipoReemplazo = 2

                End If

                ' -1 means nothing is selected, so the loaded value is kept.
                If Me.bus_catalogo_repuesto.ValorSeleccionado <> -1 Then
                    l_rli_registro.a_int_id_catalogo_repuesto = Me.bus_catalogo_repuesto.ValorSeleccionado
                End If
                If Me.bus_catalogo_repuesto_1.ValorSeleccionado <> -1 Then
                    l_rli_registro.a_int_id_catalogo_repuesto_1 = Me.bus_catalogo_repuesto_1.ValorSeleccionado
                End If

                ' A new record is inserted only in replacement mode. In supersede mode, the part
                ' links are written by s_actualizarReferencias further down.
                If Me.a_int_idRegistroSeleccionado = 0 Then
                    If m_bol_reemplazo Then
                        l_str_mensaje = l_rli_registro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                        ' When duplicating, related intermediate rows are copied from
                        ' a_int_idRegistroDuplicar to the new id, but only after a successful
                        ' insert.
                        If l_str_mensaje = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.eDuplica Then
                            Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_reemplazo", a_int_idRegistroDuplicar, l_rli_registro.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("cat_reemplazo"), web.f_str_licencia(True))
                        End If

                    End If

                Else
                    l_str_mensaje = l_rli_registro.f_strActualizar(Nothing)
                End If

                ' An error from insert or update is raised as an exception prefixed with the
                ' generic save error text, not shown in lbl_mensaje.
                If l_str_mensaje <> "" Then
                    Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_mensaje)

                End If

                ' After an insert the record has a new id. Storing it and re-applying control
                ' states makes a later save update the record instead of inserting it again.
                If Me.a_int_idRegistroSeleccionado <> l_rli_registro.a_int_id Then
                    Me.a_int_idRegistroSeleccionado = l_rli_registro.a_int_id
                    s_cambiarEstadoControles()
                End If


                ' Only supersede mode rewrites the part references. Any failure there sets
                ' lbl_mensaje, which stops the grid refresh in imbGuardar_Click.
                If Not m_bol_reemplazo Then
                    s_actualizarReferencias()

                End If

            End If
        End Sub

        ''' <summary>
        ''' Starts from "1=1" so each selected part can append " and ...". Example: first part 5,
        ''' second unselected (-1) gives "1=1 and [id_catalogo.repuesto] =5".
        ''' </summary>
        Public Overrides Function f_str_obtenerFiltro() As String
            Dim l_str_condicion As String = "1=1"

            If bus_catalogo_repuesto.ValorSeleccionado <> -1 Then
                l_str_condicion += " and [id_catalogo.repuesto] =" & bus_catalogo_repuesto.ValorSeleccionado
            End If
            If bus_catalogo_repuesto_1.ValorSeleccionado <> -1 Then
                l_str_condicion += " and [id_catalogo.repuesto_1] =" & bus_catalogo_repuesto_1.ValorSeleccionado
            End If

            Return l_str_condicion
        End Function

        Private Sub establecerToolTipAyuda()
            bus_catalogo_repuesto.textoBocadillo = Resources.res_campoAyuda.cat_reemplazo_id_catalogo_repuesto
            bus_catalogo_repuesto_1.textoBocadillo = Resources.res_campoAyuda.cat_reemplazo_id_catalogo_repuesto_1
        End Sub

        Private Sub quitarToolTipAyuda()
            bus_catalogo_repuesto.textoBocadillo = ""
            bus_catalogo_repuesto_1.textoBocadillo = ""
        End Sub

        Private Sub s_mostrarControlesBusqueda()

        End Sub

        Private Sub s_ocultarControlesBusqueda()

        End Sub

        ''' <summary>
        ''' Both selectors become required and are bound before editing.
        ''' </summary>
        Private Sub s_controlesEdicion()
            bus_catalogo_repuesto.a_bln_obligatorio = True
            bus_catalogo_repuesto_1.a_bln_obligatorio = True

            bus_catalogo_repuesto.s_enlazar()
            bus_catalogo_repuesto_1.s_enlazar()

        End Sub

        Private Sub s_quitarPropiedadesEdicion()
            bus_catalogo_repuesto.a_bln_obligatorio = False
            bus_catalogo_repuesto_1.a_bln_obligatorio = False

        End Sub

        ''' <summary>
        ''' The supersede calculation message for the chosen part replaces lbl_mensaje. In supersede
        ''' mode the pair validation is appended, and saving is allowed only when both messages are
        ''' empty. In replacement mode, any selection allows saving.
        ''' </summary>
        Protected Sub bus_catalogo_repuesto_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_catalogo_repuesto.seleccionar
            lbl_mensaje.Text = m_repuesto.f_str_calcularSupercedido(bus_catalogo_repuesto.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))
            If Not m_bol_reemplazo Then
                lbl_mensaje.Text += m_repuesto.f_str_validarSupercedido(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))
                If lbl_mensaje.Text = "" Then
                    m_bol_puedeSuperceder = True
                Else
                    m_bol_puedeSuperceder = False
                End If
            Else
                m_bol_puedeSuperceder = True
            End If

        End Sub

        ''' <summary>
        ''' Same logic as the first selector's handler, triggered from the second one. Validation
        ''' always receives the pair in first-then-second order.
        ''' </summary>
        Protected Sub bus_catalogo_repuesto_1_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_catalogo_repuesto_1.seleccionar
            lbl_mensaje.Text = m_repuesto.f_str_calcularSupercedido(bus_catalogo_repuesto_1.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))
            If Not m_bol_reemplazo Then
                lbl_mensaje.Text += m_repuesto.f_str_validarSupercedido(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))
                If lbl_mensaje.Text = "" Then
                    m_bol_puedeSuperceder = True
                Else
                    m_bol_puedeSuperceder = False
                End If
            Else
                m_bol_puedeSuperceder = True
            End If

        End Sub


        ''' <summary>
        ''' Selectors post back on selection only in eInserta. Their seleccionar handlers, which set
        ''' the save flag, depend on that postback.
        ''' </summary>
        Private Sub s_controlesParaRemmplazo()
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.eInserta Then
                bus_catalogo_repuesto.a_bol_postBack = True
                bus_catalogo_repuesto_1.a_bol_postBack = True
            Else
                bus_catalogo_repuesto.a_bol_postBack = False
                bus_catalogo_repuesto_1.a_bol_postBack = False
            End If
        End Sub

        ''' <summary>
        ''' "r" or an empty or missing "t" gives replacement mode, which hides the
        ''' principal-supersede checkbox. "s" gives supersede mode and shows it. Any other value
        ''' changes nothing.
        ''' </summary>
        Private Sub s_esReemplazo()
            If Request.QueryString("t") <> "" Then
                If Request.QueryString("t") = "r" Then
                    m_bol_reemplazo = True
                    chb_supercedidoPrincipal.Visible = False
                ElseIf Request.QueryString("t") = "s" Then
                    m_bol_reemplazo = False
                    chb_supercedidoPrincipal.Visible = True
                End If
            Else
                m_bol_reemplazo = True
                chb_supercedidoPrincipal.Visible = False
            End If
        End Sub


        ''' <summary>
        ''' Also true when both selectors are unselected (-1), so an empty form is rejected as equal
        ''' parts.
        ''' </summary>
        Private Function f_bol_repuestosIguales() As Boolean
            If bus_catalogo_repuesto.ValorSeleccionado = bus_catalogo_repuesto_1.ValorSeleccionado Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Details are updated first. New references are created only if that update succeeded, and
        ''' either failure leaves the generic save error in lbl_mensaje.
        ''' </summary>
        Private Sub s_actualizarReferencias()
            If m_repuesto.f_bol_actualizarDetalles(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, chb_supercedidoPrincipal.Checked, web.f_str_empresaActual("cat_reemplazo")) Then
                lbl_mensaje.Text = ""
                If m_repuesto.f_bol_crearNuevasReferencias(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, chb_supercedidoPrincipal.Checked, web.f_int_usuarioActual, web.f_str_empresaActual("cat_reemplazo"), web.f_str_licencia(True)) Then
                    lbl_mensaje.Text = ""
                Else
                    lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
                End If
            Else
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
            End If
        End Sub

    End Class
End Namespace
