' Drives a web form for rental documents: it creates, edits, copies, shows read-only and searches
' them. On first load Page_Load runs s_estrategiaDocumento and s_inicializarControles, which fill
' labels, selectors and defaults, prefill from a source document named by the src query value, and
' bind a record named by id through s_enlazar. The base class state a_enu_estadoFormulario picks
' the mode, and s_cambiarEstadoControles restyles and reconfigures the controls for it. Saving
' goes through imbGuardar_Click, which in search mode hands the host a filter built by
' f_str_obtenerFiltro and otherwise calls s_guardarFormulario to insert or update the record and
' link the equipment of a linked OT document. A company configuration list hides fields, and a
' required-columns table marks which fields are mandatory.
Imports System.Data
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_documento_alquiler
    Inherits website.samm_web.formularioASCX
    ''' <summary>
    ''' True when Aplicacion.f_bol_registroEditable allows changing the record loaded by s_enlazar.
    ''' It decides whether the selectors receive stored ids or only stored display text, and whether
    ''' the form may enter Edicion. Instance fields start over on every request, so it only holds a
    ''' value after s_enlazar has run in the same request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' True while the form is set up for search. s_cambiarEstadoControles sets it before calling
    ''' s_limpiarControles, which can reach s_inicializarControles; both that method and s_enlazar
    ''' read it to widen the customer filter so prospects are listed during a search. As an instance
    ''' field it is False again on each new request.
    ''' </summary>
    Private m_bol_buscar As Boolean = False
    ''' <summary>
    ''' Runs on every request. The two startup scripts are registered each time, while the script
    ''' includes, the priority strategy array and the initial control setup happen only on the first
    ''' load, so postbacks do not reset what the user has entered.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Passes the save button's client id to the client function restaurar_enter on each load,
        ' partial postbacks through the script manager included.
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        ' fec_fecha_fhCopia holds a hidden copy of the document date for the client recalculation
        ' wired in Copia mode; this sets the class on its inner dv_fecha element on every render
        ' so it stays hidden.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "noVisibleFechaCopia", "document.getElementById('" & CType(fec_fecha_fhCopia.FindControl("dv_fecha"), HtmlGenericControl).ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)
        If Not IsPostBack Then
            ' The application version is appended as a query value, so the script URL changes
            ' whenever that version changes and browsers request the new file instead of reusing a
            ' cached one.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version)
            ' The strategy array is registered before the controls are set up, and
            ' s_inicializarControles also binds any record named in the id query value.
            s_estrategiaDocumento()
            Me.s_inicializarControles()
        End If
    End Sub


    ''' <summary>
    ''' Handles the save image button. In Busqueda mode nothing is saved: it raises ActualizaGrilla
    ''' with the filter from f_str_obtenerFiltro as the command argument. Otherwise it checks the
    ''' linked document's equipment, saves, and on success raises guardarRegistro and refreshes the
    ''' master page's bar.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' lbl_men shows the equipment availability error from this handler; lbl_mensaje, read
        ' further down, is set by s_guardarFormulario.
        lbl_men.Text = ""
        Dim str_error As String = ""

        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
            Exit Sub
        End If

        ' Saving is blocked when the selected linked document is an OT whose equipment id is not 0
        ' and Equipo.f_int_alquilerDelEquipo returns anything other than 0 for it; the message
        ' then names the equipment serial.
        If bus_documento.ValorSeleccionado > 0 And str_error = "" Then
            If New doc_documento(bus_documento.ValorSeleccionado, 0).a_int_id_tipodocumento = enu_tipoDocumento.Ot Then
                If f_dtt_equipoParaAfiliar().Rows(0).Item("id_equipo") <> 0 Then
                    If Equipo.f_int_alquilerDelEquipo(CInt(f_dtt_equipoParaAfiliar().Rows(0).Item("id_equipo")), web.f_str_empresaActual("equ_detalleAlquiler")) <> 0 Then
                        ' The equipment is loaded only to read its serial for the message.
                        Dim objEquipo As New equ_equipo(CInt(f_dtt_equipoParaAfiliar().Rows(0).Item("id_equipo")), web.f_int_usuarioActual)
                        str_error = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equipoNoDisponibleAlquiler") + ". " + web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial") + ": " + objEquipo.a_str_equipo_serial
                    End If
                End If
            End If
        End If

        ' s_guardarFormulario reports a date validation failure through lbl_mensaje and returns
        ' normally, but raises an exception for insert, update or equipment linking errors; that
        ' exception leaves this handler before the grid refresh.
        If str_error = "" Then

            Call s_guardarFormulario()

            If lbl_mensaje.Text = "" Then
                Call OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                ' Requires the master page to contain an UpdatePanel with the id upp_barra.
                CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        Else
            lbl_men.Text = str_error
        End If


    End Sub


    ''' <summary>
    ''' Toggles help bubbles: checking the box wires each field's help text from the res_campoAyuda
    ''' resources, unchecking removes it.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

    'Evento que inicia los componentes de la pagina
    Public Sub s_inicializarControles()
        '#### cargar datos de la tabla de configuración
        camposRequeridosObligatorios()
        ' Sets up the form. camposRequeridosObligatorios has just marked the required fields, and
        ' the labels take their captions from res_metadata. The later steps set the customer
        ' filter, build the billing-type list, prefill from a source document or pick a default
        ' subtype, apply the company's hidden-field list, switch to search controls in Busqueda
        ' mode, and bind any record in the id query value. s_limpiarControles calls back into this
        ' method for new records, so it can run more than once in a request.
        lbl_fecha_fh.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh")
        lbl_fechaLimite_fh.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechalimite_fh")
        lbl_estados.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_estadotipodocumento")

        lbl_alquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_alquiler")
        lbl_alquiler_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_alquiler_codigo")
        lbl_id_documento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_id_documento")
        lbl_id_tercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_cliente")

        lbl_fechaCompromiso_ff.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_fechacompromiso_ff")
        lbl_fechaFin_ff.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_fechafin_ff")
        lbl_mesVencido.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_tipofactura")
        lbl_observaciones.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_observaciones")
        lbl_id_subtipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_subtipodocumento")

        lbl_usuarioAsignado.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_usuario_asignado")
        ' The assigned-user selector lists only rows with habilitado=1; the filter is set before
        ' binding so the bound list uses it.
        bus_usuarioAsignado.a_str_filtros = "habilitado=1"
        bus_usuarioAsignado.s_enlazar()

        lbl_id_prioridadDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_prioridaddocumento")
        ' The subtype filter comes from the base class helper for the Alquiler document type.
        bus_subtipoDocumento.a_str_filtros = MyBase.f_str_obtenerFiltroDocumento(enu_tipoDocumento.Alquiler)
        bus_subtipoDocumento.s_enlazar()

        ' 'Filtro para tercero (solo clientes cuando N solo prospectos y clientes)
        Dim str_configuracion As String = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0).Item("valor").ToString
        ' PermitirServicioProspecto is read from the documentos module configuration, and Rows(0)
        ' expects that row to exist. When its value contains False and the form is not searching,
        ' the customer selector lists clients only; any other value, or search mode, lists clients
        ' and prospects. Example: valor False outside search gives (esCliente=1). s_enlazar
        ' applies the same rule again.
        If Not str_configuracion = "" And str_configuracion.Contains("False") And m_bol_buscar = False Then
            bus_tercero.a_str_filtros = "(esCliente=1)"
        Else
            bus_tercero.a_str_filtros = "(esCliente=1 or esProspecto=1)"
        End If
        ' Fetched with top 1 id; only its row count is used below, to tell whether any rental
        ' subtype exists.
        Dim dtt_doc_subtipoDocumento As DataTable = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipodocumento=" & enu_tipoDocumento.Alquiler, "", "top 1 id", "")
        Dim list As ListItem

        ' The billing-type list is filled only once; later calls find the items already there.
        ' Values are empty for no choice, 1 for mes vencido and 0 for mes anticipado, matching
        ' s_guardarFormulario, which stores a_bol_mesVencido as SelectedValue = 1, and s_enlazar,
        ' which selects 1 or 0.
        If drp_mesVencido.Items.Count = 0 Then
            list = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), "")
            drp_mesVencido.Items.Add(list)
            list = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesvencido"), "1")
            drp_mesVencido.Items.Add(list)
            list = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesanticipado"), "0")
            drp_mesVencido.Items.Add(list)
        End If
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        txt_prefijo.Style.Item("text-align") = "right"

        ' src names the document this rental is created from, and its customer is always copied.
        ' The OT or quotation fields are copied in by s_seleccionarOT or s_seleccionarCOT only
        ' when no rental yet references that document, that is when the lookup on
        ' doc_documento_alquiler_id_documento returns no rows. In every src case
        ' s_cargardatospadre then copies dates and a matching priority from it.
        If Not Request.QueryString("src") = "" Then
            ' src has to be numeric, because CInt raises on any other text.
            Dim dtt_doc_documentoOT As DataTable = doc_documento_alquiler.f_dttdoc_documento_alquileres("[doc_documento_alquiler_id_documento]=" & CInt(Request.QueryString("src")), "", "id", web.f_str_empresaActual("equ_alquiler"))
            Dim doc_documento As doc_documento = New doc_documento(CInt(Request.QueryString("src")), -1)

            bus_tercero.ValorSeleccionado = doc_documento.a_int_id_tercero_cliente
            bus_tercero.s_enlazar()
            If dtt_doc_documentoOT.Rows.Count = 0 Then 'nuevo
                If (doc_documento.a_int_id_tipodocumento = enu_tipoDocumento.Ot) Then 'OT
                    s_seleccionarOT(doc_documento.a_int_id)
                ElseIf (doc_documento.a_int_id_tipodocumento = enu_tipoDocumento.Cotizacion) Then 'COT
                    s_seleccionarCOT(doc_documento.a_int_id)
                End If
            End If

            Call s_cargardatospadre(doc_documento.a_int_id)
        Else
            ' Without src and with no record selected, the subtype defaults to what the hosting
            ' page returns for Alquiler; the page has to be a FormularioDocumento for the cast. A
            ' default of 0 or less leaves the subtype at 0 when rental subtypes exist.
            If a_int_idRegistroSeleccionado = 0 Then
                bus_subtipoDocumento.ValorSeleccionado = CType(Page, website.samm_web.FormularioDocumento).f_int_subtipoPredeterminado(enu_tipoDocumento.Alquiler)
                If bus_subtipoDocumento.ValorSeleccionado <= 0 And dtt_doc_subtipoDocumento.Rows.Count > 0 Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                    If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                        bus_subtipoDocumento.ValorSeleccionado = 0
                    End If
                End If
            End If
        End If

        ' The state selector lists only states of the Alquiler document type.
        bus_estados.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.Alquiler

        ' The company's hidden-field list is applied after the prefill, so a hidden date is forced
        ' to 1/1/1900 even when a source document supplied one.
        s_ocultarSeleccionados()

        ' Clears the client ids that s_controlesEdicion and s_habilitarCalculoFechaLimite give
        ' these selectors for the prefix box and the limit hour box.
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
            Call s_mostrarControlesBusqueda()
        End If

        ' A record is bound only on the first load; on postbacks the id query value is still
        ' present, but rebinding would overwrite what the user changed.
        If Not IsPostBack And Not Request.QueryString("id") = "" Then
            Me.s_enlazar(Request.QueryString("id"))
        End If

        ' Set last, so the compromise date and the priority are required here even when
        ' camposRequeridosObligatorios or s_ocultarSeleccionados has just marked them optional.
        fec_fechaCompromiso_ff.a_bln_obligatorio = True
        bus_prioridadDocumento.a_bln_obligatorio = True


    End Sub

    ''' <summary>
    ''' Applies the current a_enu_estadoFormulario to the controls after the base class has done its
    ''' part. Each mode sets its own CSS classes: _blo and txt_*_blo for read-only, _bus and the
    ''' *_bus classes for search, plain classes for Edicion and Copia. The three If blocks test
    ''' different states, so only the block for the current state takes effect.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Read-only: the search-only controls are hidden, required flags are cleared, and the
        ' priority and subtype selectors stop posting back.
        If a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            fec_fecha_fh.CssClass = "txt_fecha_blo"
            fec_fecha_fh.CssClassHora = "txt_hora_blo"
            fec_fechaLimite_fh.CssClass = "txt_fecha_blo"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_blo"
            txt_alquiler.CssClass = "txt_formulario_blo"
            txt_alquiler_codigo.CssClass = "txt_formulario_blo"
            bus_documento.CssClass = "_blo"
            bus_tercero.CssClass = "_blo"
            fec_fechaCompromiso_ff.CssClass = "txt_fecha_blo"
            fec_fechaCompromiso_ff.CssClassHora = "txt_hora_blo"
            fec_fechaFin_ff.CssClass = "txt_fecha_blo"
            fec_fechaFin_ff.CssClassHora = "txt_hora_blo"
            drp_mesVencido.CssClass = "drp_blo"
            txt_alquiler_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            txt_observaciones.CssClass = "txt_formulario_blo"
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False
            bus_prioridadDocumento.CssClass = "_blo"
            bus_usuarioAsignado.CssClass = "_blo"
            bus_subtipoDocumento.CssClass = "_blo"
        End If
        ' Search: the save button's keypress handler is removed, and m_bol_buscar is set before
        ' s_limpiarControles because that call may re-run s_inicializarControles, whose customer
        ' filter reads the flag.
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            imbGuardar.Attributes("onkeypress") = ""
            m_bol_buscar = True
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            m_bol_buscar = True
            txt_alquiler.CssClass = "txt_formulario_bus"
            txt_alquiler_codigo.CssClass = "txt_formulario_bus"
            fec_fecha_fh.CssClass = "txt_fecha_bus"
            fec_fecha_fh.CssClassHora = "txt_hora_bus"
            fec_fechaLimite_fh.CssClass = "txt_fecha_bus"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_bus"
            bus_documento.CssClass = "_bus"
            bus_tercero.CssClass = "_bus"
            fec_fechaCompromiso_ff.CssClass = "txt_fecha_bus"
            fec_fechaCompromiso_ff.CssClassHora = "txt_hora_bus"
            fec_fechaFin_ff.CssClass = "txt_fecha_bus"
            fec_fechaFin_ff.CssClassHora = "txt_hora_bus"
            drp_mesVencido.CssClass = "drp_bus"
            txt_alquiler_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            ' The separator between prefix and number is hidden because s_mostrarControlesBusqueda
            ' hides the prefix box while searching.
            lbl_separador.CssClass = "invisible"
            txt_observaciones.CssClass = "txt_formulario_bus"
            bus_prioridadDocumento.CssClass = "_bus"
            bus_subtipoDocumento.CssClass = "_bus"

            bus_usuarioAsignado.CssClass = "_bus"
            bus_estados.CssClass = "_bus"
            bus_estados.a_bol_postBack = False
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False

            ' Verificar los perfiles asociados a los subtipos de documento para filtrar 
            Dim dtt_perfilSubtipoDocumento As DataTable = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and " & "id_perfil = " & web.f_str_rolActual & " and  " & "id_subtipoDocumento in (select id from " & "doc_subtipoDocumento where id_tipoDocumento = " & enu_tipoDocumento.Alquiler & ")", "", "", web.f_str_empresaActual)

            ' When the current role has any active link to a rental subtype, the subtype selector
            ' lists only the subtypes linked to that role; with no links it lists every rental
            ' subtype. Example: a role linked to subtypes 5 and 9 sees only those two.
            If dtt_perfilSubtipoDocumento.Rows.Count > 0 Then
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.Alquiler & " and id in (" &
                "select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " &
                web.f_str_rolActual & " and active = 1) "
            Else
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.Alquiler
            End If
        End If
        ' Edicion and Copia share styling and validation setup through s_controlesEdicion. Copia
        ' also recomputes the limit date and empties the number box, so the copy carries no number
        ' from the box.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Copia Then
            If a_enu_estadoFormulario = enu_estadoFormulario.Copia Then
                ' The limit date is recomputed from the selected priority, counted from the
                ' document date when it is set and not 1/1/1900, otherwise from the current time.
                ' The document date is then mirrored into the hidden copy control, and its
                ' onchange calls recalcularFechaLimite with the ids of the date, limit and copy
                ' text boxes.
                fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, Now), New equ_equipo(-1))
                fec_fecha_fhCopia.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada
                CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:recalcularFechaLimite('" & CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fechaLimite_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fecha_fhCopia.FindControl("txt_fecha"), TextBox).ClientID & "')"
            End If
            ' Binds the Enter key to the client eval_enter function with the save button and
            ' message label ids; search mode empties this attribute again.
            imbGuardar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            fec_fecha_fh.CssClass = "txt_fecha"
            fec_fecha_fh.CssClassHora = "txt_hora"
            fec_fechaLimite_fh.CssClass = "txt_fecha"
            fec_fechaLimite_fh.CssClassHora = "txt_hora"
            txt_alquiler.CssClass = "txt_formulario"
            txt_alquiler_codigo.CssClass = "txt_formulario"
            bus_documento.CssClass = ""
            bus_tercero.CssClass = ""
            bus_usuarioAsignado.CssClass = ""
            fec_fechaCompromiso_ff.CssClass = "txt_fecha"
            fec_fechaCompromiso_ff.CssClassHora = "txt_hora"
            fec_fechaFin_ff.CssClass = "txt_fecha"
            fec_fechaFin_ff.CssClassHora = "txt_hora"
            drp_mesVencido.CssClass = "drp"
            txt_alquiler_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            txt_observaciones.CssClass = "txt_formulario"

            bus_prioridadDocumento.CssClass = ""
            bus_subtipoDocumento.CssClass = ""

            If a_enu_estadoFormulario = enu_estadoFormulario.Copia Then
                txt_alquiler_numero.Text = ""
            End If
            ' Removes the words return and false; from the subtype's client change script.
            ' Example: validar(); return false; becomes validar(); followed only by spaces.
            ' Posting back is then switched on for the subtype.
            bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
            ' Subtype changes post back, which lets bus_subtipoDocumento_seleccionar update the
            ' prefix and the priority limit on the server.
            bus_subtipoDocumento.a_bol_postBack = True

            ' Limits priorities to those linked to the selected subtype. Example: link rows with
            ' id_prioridadDocumento 3 and 7 give the filter " id in (3,7 )". With no rows the
            ' temporary filter is cleared.
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim dtt_prioridadesSubtipo As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " + bus_subtipoDocumento.ValorSeleccionado.ToString, "", "", web.f_str_empresaActual)
                If dtt_prioridadesSubtipo.Rows.Count > 0 Then bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dtt_prioridadesSubtipo, "id_prioridadDocumento", ",") & " )" Else bus_prioridadDocumento.a_str_filtroTemporal = ""
                bus_prioridadDocumento.s_enlazar()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Resets every field, including the subtype selector, which is also unlocked and rebound at 0.
    ''' For a new record (no selected id) it re-runs s_inicializarControles to restore the defaults.
    ''' s_cambiarEstadoControles calls this when entering search mode.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_alquiler.Text = ""
        txt_alquiler_codigo.Text = ""
        bus_documento.s_limpiar()
        bus_tercero.s_limpiar()
        fec_fechaCompromiso_ff.FechaSeleccionada = Nothing
        fec_fechaFin_ff.FechaSeleccionada = Nothing
        ' Index 0 is the empty no-choice item added by s_inicializarControles, so the list has to
        ' be filled before this runs.
        drp_mesVencido.SelectedIndex = 0

        txt_alquiler_numero.Text = ""
        txt_prefijo.Text = ""
        txt_observaciones.Texto = ""
        bus_estados.s_limpiar()
        fec_fecha_fh.FechaSeleccionada = Nothing
        fec_fechaLimite_fh.FechaSeleccionada = Nothing

        bus_subtipoDocumento.s_limpiar()
        bus_usuarioAsignado.s_limpiar()
        bus_prioridadDocumento.s_limpiar()

        bus_subtipoDocumento.ValorSeleccionado = 0
        bus_subtipoDocumento.s_limpiar()
        bus_subtipoDocumento.a_bln_habilitaEdicion = True
        bus_subtipoDocumento.s_enlazar()
        bus_subtipoDocumento.a_bol_deshabilitar = False

        If a_int_idRegistroSeleccionado = 0 Then Me.s_inicializarControles()

    End Sub
    ''' <summary>
    ''' Puts the focus on the rental name box after the base class focus handling.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_alquiler.ClientID)
    End Sub
    ''' <summary>
    ''' Loads the rental record p_int_idRegistro into the form and chooses the form state. An id of
    ''' 0 or less changes nothing except the customer filter, which follows the same rule as in
    ''' s_inicializarControles.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        '#### Actualizar filtro por configuracion
        Dim str_configuracion As String = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0).Item("valor").ToString
        If Not str_configuracion = "" And str_configuracion.Contains("False") And m_bol_buscar = False Then
            bus_tercero.a_str_filtros = "esCliente=1"
        Else
            bus_tercero.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If

        If p_int_idRegistro > 0 Then

            a_int_idRegistroSeleccionado = p_int_idRegistro
            Dim doc_documento As New doc_documento_alquiler(p_int_idRegistro, web.f_int_usuarioActual)
            Dim doc_subtipoDocumento As New doc_subtipoDocumento(doc_documento.a_int_id_subtipoDocumento, -1)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The record's uid is checked by Aplicacion.f_bol_registroEditable against the
            ' equ_alquiler table; the answer decides how the selectors below are filled and which
            ' state is chosen.
            a_str_uid = doc_documento.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "equ_alquiler")
            txt_alquiler_numero.Visible = True

            txt_alquiler.Text = doc_documento.a_str_documento_alquiler
            txt_alquiler_codigo.Text = doc_documento.a_str_documento_codigo
            ' Editable records get the selector values, so they can be changed, and an empty free
            ' text; non-editable records only show the stored *_aux display text and leave the
            ' selector value as it was.
            If m_bol_registroEditable = True Then
                bus_documento.ValorSeleccionado = doc_documento.a_int_id_documento
                bus_documento.a_str_texto = ""
            Else
                bus_documento.a_str_texto = doc_documento.a_str_documento_aux
            End If
            If m_bol_registroEditable = True Then
                bus_tercero.ValorSeleccionado = doc_documento.a_int_id_tercero_cliente
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = doc_documento.a_str_tercero_cliente_aux
            End If
            If m_bol_registroEditable = True Then
                bus_usuarioAsignado.ValorSeleccionado = doc_documento.a_int_id_usuario_asignado
                bus_usuarioAsignado.a_str_texto = ""
            Else
                bus_usuarioAsignado.a_str_texto = doc_documento.a_str_usuario_asignado_aux
            End If

            bus_prioridadDocumento.ValorSeleccionado = doc_documento.a_int_id_prioridadDocumento

            bus_subtipoDocumento.ValorSeleccionado = doc_documento.a_int_id_subtipoDocumento
            txt_alquiler_numero.Text = doc_documento.a_int_documento_numero
            ' The prefix comes from the record's subtype, not from the record itself. The number
            ' box is assigned several times in this method; the value that stays is the stored
            ' document number, written after the state is chosen.
            txt_prefijo.Text = doc_subtipoDocumento.a_str_prefijo
            txt_alquiler_numero.Text = doc_subtipoDocumento.a_str_prefijo
            ' A True a_bol_mesVencido selects item 1 and False selects item 0; the list built in
            ' s_inicializarControles holds both values.
            drp_mesVencido.SelectedValue = IIf(doc_documento.a_bol_mesVencido, "1", "0")

            txt_observaciones.Texto = doc_documento.a_str_observaciones
            fec_fechaCompromiso_ff.FechaSeleccionada = doc_documento.a_dat_fechaSugerida_fh
            fec_fechaFin_ff.FechaSeleccionada = doc_documento.a_dat_fechaFin_ff
            fec_fecha_fh.FechaSeleccionada = doc_documento.a_dat_fecha_fh
            fec_fechaLimite_fh.FechaSeleccionada = doc_documento.a_dat_fechaLimite_fh

            ' The id is positive in this block, so the state is Edicion only when the record is
            ' editable and a_bln_puedeEditar is True; in every other case it is SoloLectura.
            If m_bol_registroEditable = True Then 'Se puede modificar
                If a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear = True Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura
                End If
            Else 'Solo consulta
                Me.a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura
            End If

            txt_alquiler_numero.Text = doc_documento.a_int_documento_numero
            bus_estados.ValorSeleccionado = doc_documento.a_int_id_estadoTipoDocumento

        End If

    End Sub

    ''' <summary>
    ''' Saves the form into a doc_documento_alquiler: a new object when no record is selected,
    ''' otherwise the stored record. A date validation failure sets lbl_mensaje and returns; data
    ''' layer and equipment errors are gathered in str_error and thrown as a single exception
    ''' prefixed with the errorGuardar text. After a first insert the form adopts the new id and
    ''' restyles its controls.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim str_error As String = ""

        Dim dtt_doc_prioridadDocumento As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipodocumento=" & enu_tipoDocumento.Alquiler, "", "", web.f_str_empresaActual)
        Dim dtt_doc_subtipoDocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" & enu_tipoDocumento.Alquiler, "", "top 1 id", web.f_str_empresaActual)
        Dim doc_documento_alquiler As doc_documento_alquiler

        If a_int_idRegistroSeleccionado = 0 Then
            doc_documento_alquiler = New doc_documento_alquiler(web.f_int_usuarioActual)
        Else
            doc_documento_alquiler = New doc_documento_alquiler(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        End If

        doc_documento_alquiler.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado

        ' A selector value of -1 leaves the stored assigned user, and below the stored customer,
        ' unchanged.
        If bus_usuarioAsignado.ValorSeleccionado <> -1 Then
            doc_documento_alquiler.a_int_id_usuario_asignado = bus_usuarioAsignado.ValorSeleccionado
        End If
        ' A src query value links the rental to its source document on every save, new or
        ' existing.
        If Not Request.QueryString("src") = "" Then
            doc_documento_alquiler.a_int_id_documento = Request.QueryString("src")
        End If

        doc_documento_alquiler.a_str_documento_alquiler = txt_alquiler.Text

        ' The prefix always comes from the currently selected subtype, as does
        ' a_bol_ejecutaDevolucion below; the text of the prefix box is not saved.
        doc_documento_alquiler.a_str_prefijo = New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo

        ' The number is written only when the box has text; Copia mode empties the box, so a copy
        ' takes no number from it.
        If txt_alquiler_numero.Text <> "" Then
            doc_documento_alquiler.a_int_documento_numero = txt_alquiler_numero.Text
        End If
        doc_documento_alquiler.a_str_documento_codigo = txt_alquiler_codigo.Text
        If bus_tercero.ValorSeleccionado <> -1 Then
            doc_documento_alquiler.a_int_id_tercero_cliente = bus_tercero.ValorSeleccionado
        End If

        doc_documento_alquiler.a_dat_fechaSugerida_fh = fec_fechaCompromiso_ff.FechaSeleccionada


        doc_documento_alquiler.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        doc_documento_alquiler.a_bol_mesVencido = (drp_mesVencido.SelectedValue = "1")
        doc_documento_alquiler.a_str_observaciones = txt_observaciones.Texto
        doc_documento_alquiler.a_bol_ejecutaDevolucion = New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_bol_ejecutaDevolucion

        If fec_fechaFin_ff.FechaSeleccionada = Nothing Then
            'Alquiler permanente se almacena como 1/1/1900
            doc_documento_alquiler.a_dat_fechaFin_ff = New DateTime(1900, 1, 1)
        Else
            doc_documento_alquiler.a_dat_fechaFin_ff = fec_fechaFin_ff.FechaSeleccionada
        End If
        ' The limit date is set only when its box has text; otherwise the loaded or default value
        ' stays on the object.
        If fec_fechaLimite_fh.Texto <> "" Then
            doc_documento_alquiler.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If
        '###Validacion para la fecha###
        If fec_fecha_fh.FechaSeleccionada <= Now Or doc_documento_alquiler.a_int_id <> 0 Then
            doc_documento_alquiler.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "fechaInvalida")
            Exit Sub
        End If

        doc_documento_alquiler.a_int_id_moneda = 1


        ' A new record starts in the initial state of its subtype. In Copia mode, once the insert
        ' has returned no error, Aplicacion.f_str_duplicarRegistroEnIntermedias copies from the
        ' record a_int_idRegistroDuplicar to the new id.
        If a_int_idRegistroSeleccionado = 0 Then
            doc_documento_alquiler.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(doc_documento_alquiler.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
            str_error = doc_documento_alquiler.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            If str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Copia Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("equ_alquiler", a_int_idRegistroDuplicar, doc_documento_alquiler.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("equ_alquiler"), web.f_str_licencia(True))
            End If

        Else
            str_error = doc_documento_alquiler.f_strActualizar(Nothing)
        End If

        ' When the linked document is an OT with equipment, that equipment is linked to the saved
        ' rental. The rental is reloaded by its id before linking, and errors from the link are
        ' appended to any save error.
        If bus_documento.ValorSeleccionado > 0 AndAlso New doc_documento(bus_documento.ValorSeleccionado, 0).a_int_id_tipodocumento = enu_tipoDocumento.Ot Then
            If f_dtt_equipoParaAfiliar().Rows(0).Item("id_equipo") <> 0 Then 'Si tiene equipo

                Dim doc_Alquiler As New doc_documento_alquiler(doc_documento_alquiler.a_int_id, web.f_int_usuarioActual)
                str_error = str_error & s_afiliarEquipo(f_dtt_equipoParaAfiliar(), doc_Alquiler, bus_documento.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual("equ_alquiler"), web.f_str_licencia(True))

            End If
        End If

        ' Every collected error ends up in one exception, so callers get either a completed save
        ' or an exception carrying all the messages.
        If str_error <> "" Then
            Throw New Exception(website.Resources.res_mensajes.errorGuardar & str_error)
        Else
            ' A changed id means this save inserted a new record, copies included. The hosting
            ' FormularioDocumento runs its creation actions, which receive the number box; the
            ' form then adopts the new id, and s_cambiarEstadoControles restyles the controls for
            ' the current state.
            If a_int_idRegistroSeleccionado <> doc_documento_alquiler.a_int_id Then
                str_error = CType(Page, website.samm_web.FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, doc_documento_alquiler.a_int_id, txt_alquiler_numero)

                a_int_idRegistroSeleccionado = doc_documento_alquiler.a_int_id

                ' When created from a src document whose type id is 4, f_str_configuracionCOTALQ
                ' is called with the new rental id and the source id.
                If Request.QueryString("src") IsNot Nothing Then
                    If New doc_documento(CInt(Request.QueryString("src")), -1).a_int_id_tipodocumento() = 4 Then
                        str_error = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion().f_str_configuracionCOTALQ(doc_documento_alquiler.a_int_id, Request.QueryString("src"), web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
                    End If
                End If

                Me.s_cambiarEstadoControles()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a WHERE-style condition from the filled search controls, starting from 1=1 so every
    ''' part can be appended with and. Text fields match with like and doubled quotes, ids match
    ''' exactly or with like, and each date field becomes a range. Empty controls add nothing, so
    ''' with everything empty the result is just 1=1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtros As String = "1=1"

        'Por alquiler
        If txt_alquiler.Text <> "" Then
            ' Example: Torre gives and [documento.alquiler] like '%Torre%'; any apostrophe is
            ' doubled by f_str_textoFiltro.
            str_filtros = str_filtros & " and [documento.alquiler] like '%" & f_str_textoFiltro(txt_alquiler.Text) & "%'"
        End If

        'Por codigo
        If txt_alquiler_codigo.Text <> "" Then
            str_filtros = str_filtros & " and [doc_documento_alquiler_documento_codigo] like '%" & f_str_textoFiltro(txt_alquiler_codigo.Text) & "%'"
        End If

        'id documento
        If bus_documento.ValorSeleccionado > 0 Then
            ' [id_documento.ot] is compared with the id of the selected linked document.
            str_filtros = str_filtros & " and [id_documento.ot] =" & bus_documento.ValorSeleccionado
        End If
        'Por tercero
        If bus_tercero.ValorSeleccionado > 0 Then
            str_filtros = str_filtros & " and [doc_documento_alquiler_id_tercero_cliente] =" & bus_tercero.ValorSeleccionado
        End If
        'por fecha_fh
        If fec_fecha_fh.Texto <> "" And fec_fecha_fh_bus.Texto <> "" Then
            If fec_fecha_fh.Texto <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            If fec_fecha_fh_bus.Texto <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] <= " & Idae.f_str_fechaBD_hora(If(fec_fecha_fh_bus.Horavalor <> "", fec_fecha_fh_bus.FechaSeleccionada, fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
        Else
            If fec_fecha_fh.Texto <> "" Then
                If fec_fecha_fh.Horavalor <> "" Then
                    ' Creation-date bounds are written as convert(smalldatetime, 'dd/MM/yyyy
                    ' HH:mm', 103) text, while the two-box branch above and the other dates use
                    ' Idae.f_str_fechaBD_hora.
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] >= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] <= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"
                Else
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] >= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"
                    ' The upper bound is 23:59 of the selected day's date. The result is written
                    ' back into the control, so later reads of FechaSeleccionada see the 23:59 value.
                    fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] <= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"
                End If
            Else
                ' With only the upper box filled, it is treated as a single value: that moment, or
                ' that whole day when no hour was given. As in the branch above, the control keeps
                ' the 23:59 value afterwards.
                If fec_fecha_fh_bus.Texto <> "" Then
                    If fec_fecha_fh_bus.Horavalor <> "" Then
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] >= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh_bus.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] <= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh_bus.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"

                    Else
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] >= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh_bus.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"
                        fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fecha_fh] <= convert(smalldatetime, '" & Format(CDate(fec_fecha_fh_bus.FechaSeleccionada), "dd/MM/yyyy HH:mm") & "',103)"
                    End If
                End If
            End If
        End If
        'por fechaLimite
        If fec_fechaLimite_fh.Texto <> "" And fec_fechaLimite_fh_bus.Texto <> "" Then
            If fec_fechaLimite_fh.Texto <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            If fec_fechaLimite_fh_bus.Texto <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(If(fec_fechaLimite_fh_bus.Horavalor <> "", fec_fechaLimite_fh_bus.FechaSeleccionada, fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
        Else
            If fec_fechaLimite_fh.Texto <> "" Then
                If fec_fechaLimite_fh.Horavalor <> "" Then
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                Else
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                    fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                End If
            Else
                If fec_fechaLimite_fh_bus.Texto <> "" Then
                    If fec_fechaLimite_fh.Horavalor <> "" Then
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)

                    Else
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                        fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                    End If
                End If
            End If
        End If
        'por fechaCompromiso
        If fec_fechaCompromiso_ff.Texto <> "" And fec_fechaCompromiso_ff_bus.Texto <> "" Then
            If fec_fechaCompromiso_ff.Texto <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] >=  " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff.FechaSeleccionada)
            If fec_fechaCompromiso_ff_bus.Texto <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(If(fec_fechaCompromiso_ff_bus.Horavalor <> "", fec_fechaCompromiso_ff_bus.FechaSeleccionada, fec_fechaCompromiso_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
        Else
            If fec_fechaCompromiso_ff.Texto <> "" Then
                If fec_fechaCompromiso_ff.Horavalor <> "" Then
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] >=  " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff.FechaSeleccionada)
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff.FechaSeleccionada)
                Else
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] >=  " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff.FechaSeleccionada)
                    fec_fechaCompromiso_ff.FechaSeleccionada = fec_fechaCompromiso_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff.FechaSeleccionada)
                End If
            Else
                If fec_fechaCompromiso_ff_bus.Texto <> "" Then
                    If fec_fechaCompromiso_ff_bus.Horavalor <> "" Then
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] >=  " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff_bus.FechaSeleccionada)
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff_bus.FechaSeleccionada)

                    Else
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] >=  " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff_bus.FechaSeleccionada)
                        fec_fechaCompromiso_ff_bus.FechaSeleccionada = fec_fechaCompromiso_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_filtros = str_filtros & " and [doc_documento_alquiler_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaCompromiso_ff_bus.FechaSeleccionada)
                    End If
                End If
            End If
        End If
        'por fechaFin
        If fec_fechaFin_ff.Texto <> "" And fec_fechaFin_ff_bus.Texto <> "" Then
            ' End dates are filtered on the [fechaFin_ff] column. s_guardarFormulario stores a
            ' permanent rental with 1/1/1900, so such a rental matches only ranges that include
            ' that day.
            If fec_fechaFin_ff.Texto <> "" Then str_filtros = str_filtros & " and [fechaFin_ff] >=  " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff.FechaSeleccionada)
            If fec_fechaFin_ff_bus.Texto <> "" Then str_filtros = str_filtros & " and [fechaFin_ff] <= " & Idae.f_str_fechaBD_hora(If(fec_fechaFin_ff_bus.Horavalor <> "", fec_fechaFin_ff_bus.FechaSeleccionada, fec_fechaFin_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
        Else
            If fec_fechaFin_ff.Texto <> "" Then
                If fec_fechaFin_ff.Horavalor <> "" Then
                    str_filtros = str_filtros & " and [fechaFin_ff] >=  " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff.FechaSeleccionada)
                    str_filtros = str_filtros & " and [fechaFin_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff.FechaSeleccionada)
                Else
                    str_filtros = str_filtros & " and [fechaFin_ff] >=  " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff.FechaSeleccionada)
                    fec_fechaFin_ff.FechaSeleccionada = fec_fechaFin_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_filtros = str_filtros & " and [fechaFin_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff.FechaSeleccionada)
                End If
            Else
                If fec_fechaFin_ff_bus.Texto <> "" Then
                    If fec_fechaFin_ff.Horavalor <> "" Then
                        str_filtros = str_filtros & " and [fechaFin_ff] >=  " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff_bus.FechaSeleccionada)
                        str_filtros = str_filtros & " and [fechaFin_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff_bus.FechaSeleccionada)

                    Else
                        str_filtros = str_filtros & " and [fechaFin_ff] >=  " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff_bus.FechaSeleccionada)
                        fec_fechaFin_ff_bus.FechaSeleccionada = fec_fechaFin_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_filtros = str_filtros & " and [fechaFin_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaFin_ff_bus.FechaSeleccionada)
                    End If
                End If
            End If
        End If
        'mes vencido
        If drp_mesVencido.SelectedValue IsNot Nothing AndAlso drp_mesVencido.SelectedValue <> "" AndAlso rfv_mesVencido.Enabled = True Then str_filtros = str_filtros & " and mesVencido =" & f_str_numeroFiltro(drp_mesVencido.SelectedValue)
        'alquiler_numero
        If txt_alquiler_numero.Text <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] >= " & f_str_numeroFiltro(txt_alquiler_numero.Text)

        ' Trace of the number range, the lines above included: from 10 alone adds >= 10, then the
        ' block below adds >= 10 and <= 10, so only number 10 matches. From 10 and to 20 adds >=
        ' 10 and <= 20 twice. To 20 alone adds <= 20, then >= 20 and <= 20.
        If txt_alquiler_numero_bus.Text <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] <= " & f_str_numeroFiltro(txt_alquiler_numero_bus.Text)

        If txt_alquiler_numero.Text <> "" And txt_alquiler_numero_bus.Text <> "" Then
            If txt_alquiler_numero.Text <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] >= " & f_str_numeroFiltro(txt_alquiler_numero.Text)
            If txt_alquiler_numero_bus.Text <> "" Then str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] <= " & f_str_numeroFiltro(txt_alquiler_numero_bus.Text)
        Else
            If txt_alquiler_numero.Text <> "" Then
                str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] >= " & f_str_numeroFiltro(txt_alquiler_numero.Text)

                str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] <= " & f_str_numeroFiltro(txt_alquiler_numero.Text)
            Else
                If txt_alquiler_numero_bus.Text <> "" Then
                    str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] >= " & f_str_numeroFiltro(txt_alquiler_numero_bus.Text)
                    str_filtros = str_filtros & " and [doc_documento_alquiler_documento_numero] <= " & f_str_numeroFiltro(txt_alquiler_numero_bus.Text)
                End If
            End If
        End If

        'observaciones
        If txt_observaciones.Texto <> "" Then str_filtros = str_filtros & " and [observaciones] like '%" & f_str_textoFiltro(txt_observaciones.Texto) & "%'"

        'estadoTipoDocumento
        If bus_estados.ValorSeleccionado > 0 Then str_filtros = str_filtros & " and [doc_documento_alquiler_id_estadoTipodocumento] like '%" & bus_estados.ValorSeleccionado & "%'"
        'subtipodeDocumento
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then str_filtros = str_filtros & " and [doc_documento_alquiler_id_subTipodocumento] like '%" & bus_subtipoDocumento.ValorSeleccionado & "%'"
        'Prioridad
        If bus_prioridadDocumento.ValorSeleccionado > 0 AndAlso Not bus_prioridadDocumento.a_bol_deshabilitar Then str_filtros = str_filtros & " and [doc_documento_alquiler_id_prioridaddocumento] like '%" & bus_prioridadDocumento.ValorSeleccionado & "%'"

        ' The assigned user matches exactly, while state, subtype and priority above use like with
        ' % around the id; priority is left out when its selector is disabled by the hidden-field
        ' list.
        If bus_usuarioAsignado.ValorSeleccionado > 0 Then str_filtros = str_filtros & " and [doc_documento_alquiler_id_usuario_asignado] =" & bus_usuarioAsignado.ValorSeleccionado

        Return str_filtros
    End Function

    ''' <summary>
    ''' Doubles single quotes for SQL text literals. Example: can't becomes can''t.
    ''' </summary>
    Private Function f_str_textoFiltro(ByVal p_str_texto As String) As String
        Return p_str_texto.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Turns user text into an invariant-culture number for SQL through Val, which reads the
    ''' leading numeric part. Examples: 12abc gives 12, an empty string gives 0, and 3.5 gives 3.5
    ''' with a point, never a comma.
    ''' </summary>
    Private Function f_str_numeroFiltro(ByVal p_str_numero As String) As String
        Return Val(p_str_numero).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Plain text boxes and the billing dropdown get onclick and onfocus handlers that call
    ''' s_mostrarBocadillo with the resource text, plus onblur and onkeypress handlers that hide
    ''' tbl_bocadillo; composite controls take the text through their own bubble properties. The
    ''' number and prefix boxes share one help text.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_alquiler.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler") & "')"
        txt_alquiler.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler") & "')"
        txt_alquiler.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_alquiler.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_alquiler_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_codigo") & "')"
        txt_alquiler_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_codigo") & "')"
        txt_alquiler_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_alquiler_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        bus_documento.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_alquiler_id_documento")
        bus_tercero.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_id_cliente")
        fec_fechaCompromiso_ff.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_fechacompromiso_ff")
        fec_fechaFin_ff.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_fechafin_ff")

        txt_alquiler_numero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_alquiler_alquiler_numero") & "')"
        txt_alquiler_numero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_alquiler_alquiler_numero") & "')"
        txt_alquiler_numero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_alquiler_numero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_alquiler_alquiler_numero") & "')"
        txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_alquiler_alquiler_numero") & "')"
        txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        drp_mesVencido.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_tipofacturacion") & "')"
        drp_mesVencido.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_tipofacturacion") & "')"
        drp_mesVencido.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        drp_mesVencido.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_observaciones.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_alquiler_observaciones")

    End Sub

    ''' <summary>
    ''' Removes the handlers set by establecerToolTipAyuda. It also makes the number box editable
    ''' and drops the readonly attribute of the prefix box, whatever the form state.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_alquiler.Attributes("onclick") = ""
        txt_alquiler.Attributes("onfocus") = ""
        txt_alquiler_codigo.Attributes("onclick") = ""
        txt_alquiler_codigo.Attributes("onfocus") = ""
        bus_documento.textoBocadillo = ""
        bus_tercero.textoBocadillo = ""
        fec_fechaCompromiso_ff.TextoBocadillo = ""
        fec_fechaFin_ff.TextoBocadillo = ""

        txt_alquiler_numero.Attributes("onclick") = ""
        txt_alquiler_numero.Attributes("onfocus") = ""
        txt_prefijo.Attributes("onclick") = ""
        txt_prefijo.Attributes("onfocus") = ""

        txt_alquiler_numero.ReadOnly = False
        txt_prefijo.Attributes.Remove("readonly")

        txt_observaciones.TextoBocadillo = ""

        drp_mesVencido.Attributes("onclick") = ""
        drp_mesVencido.Attributes("onfocus") = ""
        drp_mesVencido.Attributes("onblur") = ""
        drp_mesVencido.Attributes("onkeypress") = ""

    End Sub

    ''' <summary>
    ''' Switches the layout to search: shows the to-value controls with their from and to captions
    ''' for each date and for the number, makes the number editable, hides the prefix, enables and
    ''' shows the state selector, and clears and rebinds the subtype selector so it starts at 0.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        '### Busqueda fechaCompromiso
        lbl_fechaCompromiso_ff_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_fechaCompromiso_ff_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")

        lbl_fechaCompromiso_ff_busDesde.Visible = True
        lbl_fechaCompromiso_ff_busA.Visible = True
        fec_fechaCompromiso_ff_bus.Visible = True

        '### Busqueda fechaFin
        lbl_fechaFin_ff_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_fechaFin_ff_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")

        lbl_fechaFin_ff_busDesde.Visible = True
        lbl_fechaFin_ff_busA.Visible = True
        fec_fechaFin_ff_bus.Visible = True

        '###### BUSQUEDAS #######
        ''Alquiler
        lbl_alquiler_numero_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_alquiler_numero_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")

        'BUSQUEDA doc_documento_alquiler_alquiler_numero
        txt_alquiler_numero_bus.Visible = True

        txt_prefijo.ReadOnly = False
        txt_alquiler_numero.ReadOnly = False
        txt_prefijo.Visible = False
        txt_prefijo.Attributes.Remove("readonly")

        '### Busqueda estados
        bus_estados.a_bol_deshabilitar = False
        lbl_estados.Visible = True
        bus_estados.Visible = True

        lbl_fecha_fh_busDesde.Text = website.Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = website.Resources.res_controles.a
        lbl_fechaCompromiso_ff_busA.Text = website.Resources.res_controles.a
        lbl_fechaCompromiso_ff_busDesde.Text = website.Resources.res_controles.desde
        lbl_fechaFin_ff_busA.Text = website.Resources.res_controles.a
        lbl_fechaFin_ff_busDesde.Text = website.Resources.res_controles.desde

        lbl_fechaLimite_fh_busDesde.Text = website.Resources.res_controles.desde
        lbl_fechaLimite_fh_busA.Text = website.Resources.res_controles.a

        'mostrar las fechas excepto la fecha compromiso y fecha fin
        lbl_fechaLimite_fh_busDesde.Visible = True
        lbl_fechaLimite_fh_busA.Visible = True
        fec_fechaLimite_fh_bus.Visible = True
        lbl_fecha_fh_busDesde.Visible = True
        lbl_fecha_fh_busA.Visible = True
        fec_fecha_fh_bus.Visible = True

        bus_subtipoDocumento.ValorSeleccionado = 0
        bus_subtipoDocumento.s_limpiar()
        bus_subtipoDocumento.s_enlazar()

    End Sub

    ''' <summary>
    ''' Reverses s_mostrarControlesBusqueda for editing and read-only use: the to-value controls are
    ''' hidden, the prefix and number become read-only, and the state selector is disabled. The
    ''' state selector is also hidden, but only for new records, so a saved record still displays
    ''' its state.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        'OCULTAR BUSQUEDAS DE lbl
        lbl_fechaCompromiso_ff_busDesde.Visible = False
        lbl_fechaCompromiso_ff_busA.Visible = False
        fec_fechaCompromiso_ff_bus.Visible = False
        lbl_fechaFin_ff_busDesde.Visible = False
        lbl_fechaFin_ff_busA.Visible = False
        fec_fechaFin_ff_bus.Visible = False

        txt_alquiler_numero_bus.Visible = False

        lbl_alquiler_numero_busDesde.Text = ""
        lbl_alquiler_numero_busA.Text = ""


        txt_prefijo.ReadOnly = True
        txt_prefijo.Visible = True
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_alquiler_numero.ReadOnly = True

        'quitar estados
        bus_estados.a_bol_deshabilitar = True

        lbl_fechaLimite_fh_busDesde.Visible = False
        lbl_fechaLimite_fh_busA.Visible = False
        fec_fechaLimite_fh_bus.Visible = False
        lbl_fecha_fh_busDesde.Visible = False
        lbl_fecha_fh_busA.Visible = False
        fec_fecha_fh_bus.Visible = False


        If a_int_idRegistroSeleccionado = 0 Then
            lbl_estados.Visible = False
            bus_estados.Visible = False
            bus_estados.CssClass = "_blo"

        End If
    End Sub


    ''' <summary>
    '''Para que en modo edición cargue y habilite los campos y estados correctos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_controlesEdicion()
        'Consulta de la cabecera 'alquiler'

        Dim dtt_doc_subtipoDocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento= " & enu_tipoDocumento.Alquiler, "",
                                                                                  "top 1 prefijo", web.f_str_empresaActual("doc_subtipoDocumento"))

        ' Puts the compromise date, end date, customer and subtype in the form validation group;
        ' the compromise date, customer and subtype become required.
        fec_fechaCompromiso_ff.a_str_grupoValidacion = "form"
        fec_fechaCompromiso_ff.a_bln_obligatorio = True
        fec_fechaFin_ff.a_str_grupoValidacion = "form"

        bus_tercero.a_str_grupoValidacion = "form"
        bus_tercero.a_bln_obligatorio = True

        txt_prefijo.ReadOnly = True

        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True

        ' Rebinds both selectors, then gives the subtype selector the prefix box id and wires the
        ' limit-date client ids through s_habilitarCalculoFechaLimite.
        bus_subtipoDocumento.s_enlazar()
        bus_prioridadDocumento.s_enlazar()

        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
        Call s_habilitarCalculoFechaLimite()


        ' A new record gets the configured default date, an unlocked subtype and the prefix of the
        ' first rental subtype row, so Rows(0) needs at least one such subtype. The st query
        ' value, when present, picks the subtype, but one whose text contains #Modif# is reset to
        ' 0. An existing record gets its prefix through the page's s_setPrefijo, and its subtype
        ' is locked.
        If a_int_idRegistroSeleccionado = 0 Then
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada
            fec_fecha_fh.a_bol_deshabilitar = False
            txt_prefijo.Text = dtt_doc_subtipoDocumento.Rows(0).Item("prefijo")
            'Tomar el subtipo por default de la configuracion del perfil
            If Not Request.QueryString("st") = "" Then
                bus_subtipoDocumento.ValorSeleccionado = Request.QueryString("st")

            End If
            If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                bus_subtipoDocumento.ValorSeleccionado = 0
            End If
            bus_subtipoDocumento.a_bol_deshabilitar = False
        Else
            CType(Page, website.samm_web.FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)
            bus_subtipoDocumento.a_bol_deshabilitar = True
            bus_subtipoDocumento.CssClass = "_blo"
        End If
    End Sub

    ''' <summary>
    ''' Clears the required flags for search and read-only. Every flag is copied from the compromise
    ''' date's flag, which is set to False first, so all of them end up False.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        fec_fechaCompromiso_ff.a_bln_obligatorio = False

        bus_tercero.a_bln_obligatorio = fec_fechaCompromiso_ff.a_bln_obligatorio
        bus_estados.a_bln_obligatorio = fec_fechaCompromiso_ff.a_bln_obligatorio
        bus_prioridadDocumento.a_bln_obligatorio = fec_fechaCompromiso_ff.a_bln_obligatorio

        bus_subtipoDocumento.a_bln_obligatorio = fec_fechaCompromiso_ff.a_bln_obligatorio
        fec_fecha_fh.a_bln_obligatorio = fec_fechaCompromiso_ff.a_bln_obligatorio
        fec_fechaLimite_fh.a_bln_obligatorio = fec_fechaCompromiso_ff.a_bln_obligatorio
    End Sub

    ''' <summary>
    ''' Prefills from the OT p_int_id: links it, copies its name into the rental name, and takes its
    ''' customer only when none is selected yet, that is a value below 1.
    ''' </summary>
    Private Sub s_seleccionarOT(ByVal p_int_id As Integer)

        bus_documento.ValorSeleccionado = p_int_id

        Dim doc_documento_ot As New doc_documento_ot(p_int_id, 0)

        txt_alquiler.Text = doc_documento_ot.a_str_documento_ot

        If bus_tercero.ValorSeleccionado < 1 Then
            bus_tercero.ValorSeleccionado = doc_documento_ot.a_int_id_tercero_cliente
        End If

        If doc_documento_ot Is Nothing Then
            doc_documento_ot = New doc_documento_ot(p_int_id, 0)
        End If


    End Sub

    ''' <summary>
    ''' Works like s_seleccionarOT for a quotation, and also copies its suggested date into the
    ''' compromise date and rebinds the customer selector when the customer is taken.
    ''' </summary>
    Private Sub s_seleccionarCOT(ByVal p_int_id As Integer)

        bus_documento.ValorSeleccionado = p_int_id

        Dim doc_documento_cotizacion As New doc_documento_cotizacion(p_int_id, 0)

        txt_alquiler.Text = doc_documento_cotizacion.a_str_documento_cotizacion
        fec_fechaCompromiso_ff.FechaSeleccionada = doc_documento_cotizacion.a_dat_fechaSugerida_fh

        If bus_tercero.ValorSeleccionado < 1 Then
            bus_tercero.ValorSeleccionado = doc_documento_cotizacion.a_int_id_tercero_cliente
            bus_tercero.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Links the equipment rows in p_dtt_equipos to the rental through
    ''' doc_Alquiler.f_afiliarEquipo, passing the OT id as text, or 0 when p_int_idOT is not
    ''' positive. Returns the error text from that call, empty when it reports none.
    ''' </summary>
    Private Function s_afiliarEquipo(ByVal p_dtt_equipos As DataTable, ByRef p_alquiler As doc_documento_alquiler, ByVal p_int_idOT As Integer,
                                     ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
        Dim str_error As String = ""
        Dim str_idOT As String = ""

        If p_int_idOT > 0 Then
            Dim alquilerOT As doc_documento_ot = New doc_documento_ot(p_int_idOT, web.f_int_usuarioActual)

            str_idOT = p_int_idOT
        Else
            str_idOT = 0
        End If

        str_error = str_error & doc_Alquiler.f_afiliarEquipo(p_dtt_equipos, p_alquiler, p_int_idUsuario, p_str_eid, p_str_uid, str_idOT,
                                                                web.f_str_empresaActual, web.f_int_usuarioActual, web.f_str_licencia(True))


        Return str_error

    End Function

    ''' <summary>
    ''' Builds the one-row table the equipment link expects: the equipment and branch of the OT
    ''' selected in bus_documento, every date column set to the compromise date, and value, stand-by
    ''' value and hour meter at 0. Callers read Rows(0), which always exists. Each call reloads the
    ''' OT, so the save path loads it several times.
    ''' </summary>
    Private Function f_dtt_equipoParaAfiliar() As DataTable
        Dim dtt_equipoParaAfiliar As DataTable = New DataTable
        Dim doc_documento_ot As New doc_documento_ot(bus_documento.ValorSeleccionado, web.f_int_usuarioActual)

        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("id_equipo", GetType(Integer)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("id_sucursal", GetType(Integer)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("fechaDespacho", GetType(DateTime)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("fechaCompDev", GetType(DateTime)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("valor", GetType(Double)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("valorStandBy", GetType(Double)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("horometro", GetType(Double)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("fechaInicioFactura", GetType(DateTime)))
        dtt_equipoParaAfiliar.Columns.Add(New DataColumn("ultimaLectura", GetType(DateTime)))

        Dim drw_equipoParaAfiliar As DataRow = dtt_equipoParaAfiliar.NewRow

        drw_equipoParaAfiliar("id_equipo") = doc_documento_ot.a_int_id_equipo
        drw_equipoParaAfiliar("id_sucursal") = doc_documento_ot.a_int_id_sucursal
        drw_equipoParaAfiliar("fechaDespacho") = Me.fec_fechaCompromiso_ff.FechaSeleccionada
        drw_equipoParaAfiliar("fechaCompDev") = Me.fec_fechaCompromiso_ff.FechaSeleccionada
        drw_equipoParaAfiliar("valor") = 0
        drw_equipoParaAfiliar("valorStandBy") = 0
        drw_equipoParaAfiliar("horometro") = 0
        drw_equipoParaAfiliar("fechaInicioFactura") = Me.fec_fechaCompromiso_ff.FechaSeleccionada
        drw_equipoParaAfiliar("ultimaLectura") = Me.fec_fechaCompromiso_ff.FechaSeleccionada

        dtt_equipoParaAfiliar.Rows.Add(drw_equipoParaAfiliar)

        Return dtt_equipoParaAfiliar
    End Function

    ''' <summary>
    ''' Publishes the priority strategies to the client as a JavaScript array named estrategia. Each
    ''' OT-type priority becomes 'id|strategy', with the strategy text escaped by
    ''' JavaScriptStringEncode. Example: priorities 3 and 7 with strategies A and B give estrategia
    ''' = ['3|A','7|B'];. The leading comma is removed before the brackets are added, and with no
    ''' priorities nothing is registered.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim str_estrategiaPrioridad As String = ""
        Dim DRow As DataRow
        Dim dtt_estrategiaPrioridad As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_tipoDocumento.Ot, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual)
        For Each DRow In dtt_estrategiaPrioridad.Rows
            str_estrategiaPrioridad = str_estrategiaPrioridad & ",'" & DRow.Item("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(DRow.Item("estrategiaPrioridad"))) & "'"
        Next

        If Not str_estrategiaPrioridad = "" Then
            str_estrategiaPrioridad = "[" & str_estrategiaPrioridad.Remove(0, 1) & "]"
            Me.Page.ClientScript.RegisterStartupScript(Me.Page.GetType(), "vectorEstrategia", " estrategia = " & str_estrategiaPrioridad & ";", True)
        End If
    End Sub

    ''' <summary>
    ''' Gives the priority selector the client ids of the document date and hour boxes and of the
    ''' limit date and hour boxes. The selector posts back only while its inner drpListado dropdown
    ''' is hidden.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        bus_prioridadDocumento.a_bol_postBack = Not CType(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible
    End Sub
    ''' <summary>
    ''' Copies the compromise, document and limit dates from the parent document p_int_idpadre, then
    ''' looks for a rental priority tied to the parent's priority.
    ''' </summary>
    Private Sub s_cargardatospadre(ByVal p_int_idpadre As Integer)
        Dim padre As New doc_documento(p_int_idpadre, -1)
        fec_fechaCompromiso_ff.FechaSeleccionada = padre.a_dat_fechaSugerida_fh
        fec_fecha_fh.FechaSeleccionada = padre.a_dat_fecha_fh
        fec_fechaLimite_fh.FechaSeleccionada = padre.a_dat_fechaLimite_fh
        'A la prioridad de la ot, se le busca por el código, el codigo de esa prioridad ( de la OT) se buscó en la prioridad asociada a esta ot.
        Dim dtt_prioridadSubTipo As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipodocumento in(" & enu_tipoDocumento.Alquiler & ") and " & "prioridaddocumento_codigo in (select prioridaddocumento_codigo from doc_prioridaddocumento where " & "id=" & padre.a_int_id_prioridadDocumento & ") ", "", "", "")

        ' When no rental priority shares that code, the current priority selection stays as it
        ' was; with several, the first row wins.
        If dtt_prioridadSubTipo.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = dtt_prioridadSubTipo.Rows(0).Item("id")
        End If

    End Sub

    ''' <summary>
    ''' Applies the company's CamposALQ value, a comma list of the field indexes to show: 0
    ''' priority, 1 limit date, 2 code, 3 compromise date, 4 end date, 5 billing type, 6
    ''' observations, 7 assigned user. A field whose index is missing is hidden and given a fallback
    ''' value, and a listed field is shown. Without a configuration row nothing changes.
    ''' </summary>
    Private Sub s_ocultarSeleccionados()
        Dim dtt_configEquipo As DataTable
        dtt_configEquipo = gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual & " and config='CamposALQ'", "eid", "valor", web.f_str_empresaActual)

        If dtt_configEquipo.Rows.Count > 0 Then
            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 0) = True Then
                lbl_id_prioridadDocumento.Visible = False
                bus_prioridadDocumento.Visible = False
                ' A hidden priority gets a fixed selected value and is disabled, which also keeps
                ' it out of the search filter.
                bus_prioridadDocumento.ValorSeleccionado = 25
                bus_prioridadDocumento.a_bol_deshabilitar = True

            Else
                lbl_id_prioridadDocumento.Visible = True
                bus_prioridadDocumento.Visible = True
                bus_prioridadDocumento.a_bol_deshabilitar = False
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 1) = True Then
                lbl_fechaLimite_fh.Visible = False
                fec_fechaLimite_fh.Visible = False
                ' The less-than or greater-than test replaces any date other than 1/1/1900, so a
                ' hidden limit date always holds 1/1/1900.
                If fec_fechaLimite_fh.FechaSeleccionada < CType("01/01/1900 ", Date) Or fec_fechaLimite_fh.FechaSeleccionada > CType("01/01/1900 ", Date) Then
                    fec_fechaLimite_fh.FechaSeleccionada = CType("01/01/1900 ", Date)
                End If
            Else
                lbl_fechaLimite_fh.Visible = True
                fec_fechaLimite_fh.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 1) = True Then
                lbl_fechaLimite_fh.Visible = False
                fec_fechaLimite_fh.Visible = False
                If fec_fechaLimite_fh.FechaSeleccionada < CType("01/01/1900 ", Date) Or fec_fechaLimite_fh.FechaSeleccionada > CType("01/01/1900 ", Date) Then
                    fec_fechaLimite_fh.FechaSeleccionada = CType("01/01/1900 ", Date)
                End If
            Else
                lbl_fechaLimite_fh.Visible = True
                fec_fechaLimite_fh.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 2) = True Then
                lbl_alquiler_codigo.Visible = False
                txt_alquiler_codigo.Visible = False
                ' A hidden code is emptied only when camposRequeridosObligatorios has marked it
                ' required.
                If lbl_alquiler_codigo.CssClass = "lblobligatorio" Then
                    txt_alquiler_codigo.Text = ""
                End If
            Else
                lbl_alquiler_codigo.Visible = True
                txt_alquiler_codigo.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 3) = True Then
                lbl_fechaCompromiso_ff.Visible = False
                fec_fechaCompromiso_ff.Visible = False
                ' A hidden compromise date is set to 1/1/1900 and made optional; a shown one is
                ' always required, overriding camposRequeridosObligatorios.
                If fec_fechaCompromiso_ff.a_bln_obligatorio Or fec_fechaCompromiso_ff.FechaSeleccionada < CType("01/01/1900 ", Date) Or fec_fechaCompromiso_ff.FechaSeleccionada > CType("01/01/1900 ", Date) Then
                    fec_fechaCompromiso_ff.FechaSeleccionada = CType("01/01/1900 ", Date)
                End If
                fec_fechaCompromiso_ff.a_bln_obligatorio = False
            Else
                fec_fechaCompromiso_ff.a_bln_obligatorio = True
                lbl_fechaCompromiso_ff.Visible = True
                fec_fechaCompromiso_ff.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 7) = True Then
                lbl_usuarioAsignado.Visible = False
                bus_usuarioAsignado.Visible = False
                bus_usuarioAsignado.a_bol_deshabilitar = True
            Else
                lbl_usuarioAsignado.Visible = True
                bus_usuarioAsignado.Visible = True
                bus_usuarioAsignado.a_bol_deshabilitar = False
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 4) = True Then
                lbl_fechaFin_ff.Visible = False
                fec_fechaFin_ff.Visible = False
                If fec_fechaFin_ff.FechaSeleccionada < CType("01/01/1900 ", Date) Or fec_fechaFin_ff.FechaSeleccionada > CType("01/01/1900 ", Date) Then
                    fec_fechaFin_ff.FechaSeleccionada = CType("01/01/1900 ", Date)
                End If
            Else
                lbl_fechaFin_ff.Visible = True
                fec_fechaFin_ff.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 5) = True Then
                lbl_mesVencido.Visible = False
                drp_mesVencido.Visible = False
                rfv_mesVencido.Visible = False
                ' A hidden billing type falls back to item 1 when nothing was chosen, and its
                ' validator is disabled; f_str_obtenerFiltro also stops filtering on it once the
                ' validator is off.
                If drp_mesVencido.SelectedValue = "" Or drp_mesVencido.SelectedValue = "-1" Then
                    drp_mesVencido.SelectedValue = "1"
                    rfv_mesVencido.Text = "1"
                End If

                rfv_mesVencido.Enabled = False
            Else
                lbl_mesVencido.Visible = True
                drp_mesVencido.Visible = True
                rfv_mesVencido.Visible = True
                rfv_mesVencido.Enabled = True
            End If

            If f_bln_ocultarCampo(dtt_configEquipo.Rows(0).Item("valor"), 6) = True Then
                lbl_observaciones.Visible = False
                txt_observaciones.Visible = False
            Else
                lbl_observaciones.Visible = True
                txt_observaciones.Visible = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads the required flags for the rental columns from camposRequeridosAlqui.f_dtt_document(1)
    ''' and marks each field: required ones get the lblobligatorio label class and a required
    ''' control or an enabled validator, the others get the lbl class. Every listed column must have
    ''' a row, since each lookup reads Rows(0) of its filtered view.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        Dim dt_columnasRequeridas As DataTable = camposRequeridosAlqui.f_dtt_document(1)  '1 para alquiler

        If New DataView(dt_columnasRequeridas, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then


            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True

        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False

        End If

        If New DataView(dt_columnasRequeridas, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then

            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then

            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If

        ' The name, code and billing type are enforced through their validators rather than
        ' through a required flag on the control.
        If New DataView(dt_columnasRequeridas, "columna = 'documento.alquiler'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_alquiler.CssClass = "lblobligatorio"
            rfv_alquiler.Enabled = True
        Else
            lbl_alquiler.CssClass = "lbl"
            rfv_alquiler.Enabled = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'documento_codigo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_alquiler_codigo.CssClass = "lblobligatorio"
            rfv_alquiler_codigo.Enabled = True
        Else
            lbl_alquiler_codigo.CssClass = "lbl"
            rfv_alquiler_codigo.Enabled = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then

            lbl_fechaCompromiso_ff.CssClass = "lblobligatorio"
            fec_fechaCompromiso_ff.a_bln_obligatorio = True
        Else
            lbl_fechaCompromiso_ff.CssClass = "lbl"
            fec_fechaCompromiso_ff.a_bln_obligatorio = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'fechaFin_ff'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then

            lbl_fechaFin_ff.CssClass = "lblobligatorio"
            fec_fechaFin_ff.a_bln_obligatorio = True
        Else
            lbl_fechaFin_ff.CssClass = "lbl"
            fec_fechaFin_ff.a_bln_obligatorio = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then

            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'mesVencido'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_mesVencido.CssClass = "lblobligatorio"
            rfv_mesVencido.Enabled = True
        Else
            lbl_mesVencido.CssClass = "lbl"
            rfv_mesVencido.Enabled = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'id_tercero_cliente'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_tercero.CssClass = "lblobligatorio"
            bus_tercero.a_bln_obligatorio = True
        Else
            lbl_id_tercero.CssClass = "lbl"
            bus_tercero.a_bln_obligatorio = False
        End If

        If New DataView(dt_columnasRequeridas, "columna = 'observaciones'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_observaciones.CssClass = "lblobligatorio"
            txt_observaciones.a_bln_obligatorio = True
        Else
            lbl_observaciones.CssClass = "lbl"
            txt_observaciones.a_bln_obligatorio = False
        End If

    End Sub

    ''' <summary>
    ''' Returns False, meaning show, when p_str_nombreCampo equals one of the comma-separated
    ''' entries in p_str_campo, and True, meaning hide, otherwise. Matching is exact text, so spaces
    ''' count. Example: with 0,2, 3 index 0 is shown, while 1 and 3 are hidden, the latter because
    ''' its entry is ' 3'. The integer indexes passed by callers are converted to text.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        Dim str_campos As String() = p_str_campo.Split(",")
        For Each str_campo In str_campos
            If p_str_nombreCampo = str_campo Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' On subtype selection the page sets the prefix box, then the priority list is limited to the
    ''' priorities linked to that subtype, as in Edicion mode; a subtype with no links removes the
    ''' limit. For a value of 0 or less the priority list is left as it was.
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As System.EventArgs) Handles bus_subtipoDocumento.seleccionar
        CType(Page, website.samm_web.FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then

            Dim dtt_prioridadesSubtipo As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " + bus_subtipoDocumento.ValorSeleccionado.ToString, "", "", web.f_str_empresaActual)

            bus_prioridadDocumento.a_str_filtroTemporal = If(dtt_prioridadesSubtipo.Rows.Count > 0, " id in (" & Miscelanea.f_str_campoToComas(dtt_prioridadesSubtipo, "id_prioridadDocumento", ",") & " )", "")
            bus_prioridadDocumento.s_enlazar()
        End If
    End Sub

End Class
End Namespace
