' Drives the form for GASTO documents. It labels the fields, marks them required and decides which
' ones appear, all from configuration tables. It loads a record, or a saved per-user draft, into
' the controls, and then either saves it or builds a search filter. On first load Page_Load
' registers client scripts and the priority strategy array, then calls s_inicializarControles,
' which ends in s_cambiarEstadoControles; that method styles the controls by
' a_enu_estadoFormulario (consulta, busqueda, nuevo, edicion), and for nuevo or edicion it runs
' s_controlesEdicion, which can prefill from the source document named in the src query string.
' The save button either runs s_guardarFormulario and refreshes the grid, or in search mode passes
' f_str_obtenerFiltro's filter to the grid.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Globalization

Namespace samm_componentes
Partial Class controles_seg_doc_documento_gasto
    Inherits samm_web.formularioASCX


    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded uid. When it is False
    ''' the subtype and solicitante pickers show stored auxiliary text instead of a selection, and
    ''' the form is forced into consulta.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Passed to the grid as the CommandEventArgs argument after a successful save.
    ''' s_guardarFormulario sets it to "inc_datosEquipo" when the record was kept as a draft because
    ''' its subtype has mandatory attributes, and to "" when the record was inserted.
    ''' </summary>
    Private a_str_argumento As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Registered on every request, postbacks included, so the client-side enter handling is
        ' re-applied to the save button after each round trip.
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        If Not IsPostBack Then
            ' The application version is appended as a query string, so a new version makes
            ' browsers fetch these scripts again instead of using a cached copy.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version())
            s_estrategiaDocumento()
            s_inicializarControles()

            ' Prefilling from a source document happens only when src is present and numeric.
            ' s_inicializarControles above may already have run s_controlesEdicion through
            ' s_cambiarEstadoControles, so this call can make it run twice.
            If Request.QueryString("src") <> Nothing Then
                If Miscelanea.EsNumero(Request.QueryString("src")) Then
                    s_controlesEdicion()
                End If
            End If
        End If
    End Sub

    Public Sub s_controlesEdicion()
        ' An id of 0 means a record is being created. With a src document, the subtype,
        ' solicitante and texts are copied from it; without one, the page's default GASTO subtype
        ' is used. For an existing record only the date's enabled state changes, by form state.
        If a_int_idRegistroSeleccionado = 0 Then
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()
            Else
                ' A default subtype whose text contains "#Modif#" is not kept: the selection is
                ' reset to 0, so the user must choose one.
                bus_subtipoDocumento.ValorSeleccionado = CType(Page, samm_web.FormularioDocumento).f_int_subtipoPredeterminado(enu_tipoDocumento.GASTO)
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If

            End If

            ' New records start with the configured date. For an existing record the date is left
            ' as loaded.
            fec_fecha_ff.FechaSeleccionada = samm_web.web.f_dta_fechaConfigurada()

            ' Fills txt_prefijo from the chosen subtype. The flags differ from those used in
            ' s_enlazar and bus_subtipoDocumento_seleccionar; their meaning is defined in
            ' FormularioDocumento.
            CType(Me.Page, samm_web.FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)
            busSolicitante.s_enlazar()
        Else
            ' When a record is selected, the due date is locked in nuevo and editable in edicion.
            Select Case a_enu_estadoFormulario
                Case enu_estadoFormulario.nuevo

                    fec_fecha_ff.a_bol_deshabilitar = True
                Case enu_estadoFormulario.edicion

                    fec_fecha_ff.a_bol_deshabilitar = False
            End Select
        End If

        ' The subtype picker is always put into the "form" validation group as required and
        ' rebound. This overrides the required flag that camposRequeridosObligatorios set from
        ' configuration.
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        fec_fecha_ff.a_str_grupoValidacion = "form"
        fec_fecha_ff.a_bln_obligatorio = True

    End Sub

    Public Sub s_precargarInfo()

        ' The source document is loaded from the src query string. Its subtype object is created
        ' here but not read further.
        Dim t_obj_documento As New doc_documento(Request.QueryString("src"), -1)
        Dim t_obj_subtipoDoc As New doc_subtipoDocumento(t_obj_documento.a_int_id_subtipoDocumento, -1)


        ' Looks for a priority in the page's document type with the same code as the source
        ' document's priority. A match carries the priority across document types even though the
        ' ids differ.
        Dim t_prioridad_documento As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & (New doc_prioridadDocumento(t_obj_documento.a_int_id_prioridadDocumento, -1)).a_str_prioridadDocumento_codigo _
                                                            & "' and id_tipodocumento=" & CStr(CType(Page, samm_web.FormularioDocumento).tipoDocumento), "", "id", samm_web.web.f_str_empresaActual("doc_prioridadDocumento"))

        Dim t_obj_solicitud As doc_documento_solicitud = Nothing

        ' Only SOLICITUD, OT, COTIZACION and ALQUILER sources copy the assigned user into
        ' busSolicitante and a text into txt_documentoGasto. Other source types leave both fields
        ' untouched.
        Select Case t_obj_documento.a_int_id_tipodocumento
            Case enu_tipoDocumento.SOLICITUD
                t_obj_solicitud = New doc_documento_solicitud(t_obj_documento.a_int_id, -1)
                busSolicitante.ValorSeleccionado = CInt(t_obj_solicitud.a_int_id_usuario_asignado)
                busSolicitante.s_enlazar()
                txt_documentoGasto.Texto = t_obj_solicitud.a_str_motivoServicio

            Case enu_tipoDocumento.OT
                Dim t_obj_ot As New doc_documento_ot(t_obj_documento.a_int_id, -1)
                busSolicitante.ValorSeleccionado = CInt(t_obj_ot.a_int_id_usuario_asignado)
                busSolicitante.s_enlazar()
                txt_documentoGasto.Texto = t_obj_ot.a_str_motivoServicio
                ' An OT source is the only case that also fills txt_concepto, using its initial
                ' diagnosis.
                txt_concepto.Texto = t_obj_ot.a_str_diagnosticoInicial

            Case enu_tipoDocumento.COTIZACION
                Dim t_obj_cot As New doc_documento_cotizacion(t_obj_documento.a_int_id, -1)
                busSolicitante.ValorSeleccionado = CInt(t_obj_cot.a_int_id_usuario_asignado)
                busSolicitante.s_enlazar()
                txt_documentoGasto.Texto = t_obj_cot.a_str_encabezado


            Case enu_tipoDocumento.ALQUILER
                Dim t_obj_alquiler As New doc_documento_alquiler(t_obj_documento.a_int_id, -1)
                busSolicitante.ValorSeleccionado = CInt(t_obj_alquiler.a_int_id_usuario_asignado)
                busSolicitante.s_enlazar()
                txt_documentoGasto.Texto = t_obj_alquiler.a_str_observaciones

        End Select

        ' Selecting the first matching priority and raising its selection handler by hand makes
        ' the due date be recalculated, as if the user had picked it.
        If t_prioridad_documento.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = CInt(t_prioridad_documento.Rows(0)("id"))
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If


        Dim t_dtt_flujoDoc As DataTable

        ' Fetches the GASTO subtypes this source may flow into, given the source's subtype and
        ' current state, aliased as id_destino so later code can select them.
        t_dtt_flujoDoc = doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" _
                                                                                        & enu_tipoDocumento.GASTO & " AND id_subtipoDocumento_origen=" & t_obj_documento.a_int_id_subtipoDocumento _
                                                                                        & " AND id_estadotipoDocumento_origen=" & t_obj_documento.a_int_id_estadoTipoDocumento, "", "id_subtipodocumento_destino as id_destino", samm_web.web.f_str_empresaActual("doc_flujodocumento"))

        ' The subtype list is rebound with the GASTO filter before any value is assigned, so the
        ' destination ids exist in the picker.
        If t_dtt_flujoDoc.Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = f_str_obtenerFiltroDocumento(enu_tipoDocumento.GASTO)
            bus_subtipoDocumento.s_enlazar()

            ' With several destinations the first row is selected provisionally. The steps below
            ' may replace it with the st query value or the user's recent preference. Example:
            ' destinations 5, 7 and 9 with a stored preference "7" end on 7; with no st and no
            ' preference they stay on 5.
            If t_dtt_flujoDoc.Rows.Count > 1 Then
                bus_subtipoDocumento.ValorSeleccionado = CInt(t_dtt_flujoDoc.Rows(0)("id_destino"))
            End If


            ' With exactly one allowed destination the choice is forced, and neither st nor the
            ' preference is consulted.
            If t_dtt_flujoDoc.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = CInt(t_dtt_flujoDoc.Rows(0)("id_destino"))
                Exit Sub
            End If


            ' An explicit st query value wins over the stored preference. It is not checked
            ' against the allowed destinations.
            If Request.QueryString("st") <> "" Then
                bus_subtipoDocumento.ValorSeleccionado = CInt(Request.QueryString("st"))
                Exit Sub
            End If

            If Request.QueryString("src") <> "" Then
                Dim t_preferencia As String = samm_web.web.f_str_leerPreferencia(enu_preferencias.SUBTIPO_DOCUMENTO_RECIENTE_GASTO.ToString)

                If t_preferencia <> "" Then

                    ' The recent-subtype preference is used only if it is one of the allowed
                    ' destinations; otherwise the first destination chosen above remains.
                    If t_dtt_flujoDoc.Select("id_destino ='" & t_preferencia & "'").Length > 0 Then
                        bus_subtipoDocumento.ValorSeleccionado = CInt(t_preferencia)
                        Exit Sub
                    End If
                End If

            End If

        Else
            ' When no flow row matches the source, a fixed subtype id is selected.
            bus_subtipoDocumento.ValorSeleccionado = 22
        End If

    End Sub

    Public Sub s_inicializarControles()
        'Carge de la descripcion de los campos
        camposRequeridosObligatorios()
        lbl_dias.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_gasto_dias")
        lbl_concepto.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_gasto_concepto")
        lbl_consignado.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_gasto_consignado")
        lbl_id_subtipoDocumento.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_subtipodocumento")
        ' Binds the subtype picker to the GASTO filter before s_cambiarEstadoControles runs, so
        ' every form state starts from the same list.
        bus_subtipoDocumento.a_str_filtros = f_str_obtenerFiltroDocumento(enu_tipoDocumento.GASTO)
        bus_subtipoDocumento.s_enlazar()

        ' The states picker only lists states of the GASTO document type.
        bus_estados.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.GASTO
        bus_estados.s_enlazar()
        ' The days filter accepts the culture's currency decimal separator. When that separator is
        ' a comma, the client keypress handler pulsaNumero is attached as well.
        ' establecerToolTipAyuda and quitarToolTipAyuda later overwrite this onkeypress.
        ftb_dias.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_dias.ValidChars = "," Then
            txt_dias.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_estados.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_estadotipodocumento")
        lbl_id_prioridadDocumento.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_prioridaddocumento")

        lbl_fecha_ff.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_gasto_fecha_ff")

        lbl_id_subtipoDocumento.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_subtipodocumento")
        vlsFormulario.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_documento_codigo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento_codigo")
        lbl_solicitante.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_solicitante")
        lbl_documento_gasto.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_gasto_documento_gasto")

        txt_prefijo.Style("text-align") = "right"

        ' In search mode the subtype picker is unlinked from the prefix textbox, so choosing a
        ' subtype does not write a prefix into the search field.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
        End If

        ' Runs only after labels, required flags and the subtype list are set, because it reads
        ' the form state and may call s_controlesEdicion.
        s_cambiarEstadoControles()

        Aplicacion.f_bol_usuarioHijo(samm_web.web.f_int_usuarioActual)
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked = True Then
            ''obtiene las ayudas de los campos
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()

        End If
    End Sub

    ''' <summary>
    ''' In search mode the existing number and date fields act as lower bounds, and
    ''' txt_documento_numero_bus and fec_fecha_ff_bus act as upper bounds. f_str_obtenerFiltro turns
    ''' this into &gt;= and &lt;= clauses.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True

        lbl_fecha_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_ff_busA.Text = Resources.res_controles.a
        lbl_fecha_ff_busDesde.Visible = True
        lbl_fecha_ff_busA.Visible = True
        fec_fecha_ff_bus.Visible = True
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Reads the GASTO required-field configuration and, for each listed column, marks its label
    ''' "lblobligatorio" or "lbl". It then turns the matching requirement on or off, through the
    ''' control's a_bln_obligatorio or through a validator's Enabled. Each column name must have at
    ''' least one row in the configuration, because Rows(0) is read without a count check.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        Dim t_dtt_requerido As DataView
        Dim t_dtt_campo As DataTable

        ' The configuration row names are matched literally, including 'documento.gasto' with its
        ' dot.
        t_dtt_campo = camposRequeridosGasto.f_dtt_document(enu_tipoDocumento.GASTO)

        ' Obtener el resultado en el indice 0 de la columnas 'requerido' de la caodificacion de los capmos requeridos
        'id-subtipoDocumento
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows)
        ' Only the first matching row's "requerido" value counts; further rows for the same column
        ' are ignored.
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If

        'concepto
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'concepto'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_concepto.CssClass = "lblobligatorio"
            txt_concepto.a_bln_obligatorio = True
        Else
            lbl_concepto.CssClass = "lbl"
            txt_concepto.a_bln_obligatorio = False
        End If

        ' id_usuario_solicitante
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'id_usuario_solicitante'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_solicitante.CssClass = "lblobligatorio"
            busSolicitante.a_bln_obligatorio = True
        Else
            lbl_solicitante.CssClass = "lbl"
            busSolicitante.a_bln_obligatorio = False
        End If

        'gasto_documento
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'documento.gasto'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_documento_gasto.CssClass = "lblobligatorio"

            txt_documentoGasto.a_bln_obligatorio = True
        Else
            lbl_documento_gasto.CssClass = "lbl"
            txt_documentoGasto.a_bln_obligatorio = False
        End If

        'id-prioridadDocumento
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If

        'documento_codigo
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'documento_codigo'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_documento_codigo.CssClass = "lblobligatorio"
            ' documento_codigo, consignado and dias are required through separate validators
            ' (rfv_documento_codigo, rfv_consignado, rf_dias) rather than a property of the
            ' control.
            rfv_documento_codigo.Enabled = True
        Else
            lbl_documento_codigo.CssClass = "lbl"

            rfv_documento_codigo.Enabled = False
        End If

        'consignado
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'consignado'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_consignado.CssClass = "lblobligatorio"
            rfv_consignado.Enabled = True
        Else
            lbl_consignado.CssClass = "lbl"
            rfv_consignado.Enabled = False
        End If

        ' fecha_ff, ejemplo de un controles de tipo fecha
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'fecha_ff'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_fecha_ff.CssClass = "lblobligatorio"
            fec_fecha_ff.a_bln_obligatorio = True
        Else
            lbl_fecha_ff.CssClass = "lbl"
            fec_fecha_ff.a_bln_obligatorio = False
        End If

        ' dias
        t_dtt_requerido = New DataView(t_dtt_campo, "columna = 'dias'", "", DataViewRowState.CurrentRows)
        If t_dtt_requerido.ToTable().Rows(0).Item("requerido") = True Then
            lbl_dias.CssClass = "lblobligatorio"
            rf_dias.Enabled = True
        Else
            lbl_dias.CssClass = "lbl"
            rf_dias.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Restyles and rebinds the controls for the current a_enu_estadoFormulario: consulta gives
    ''' locked "_blo" styles, busqueda clears the form and shows the range fields, and nuevo or
    ''' edicion restore editing. It ends by applying field visibility from the grid configuration.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base class runs first, so everything below overrides what it sets.
        MyBase.s_cambiarEstadoControles()


        Dim t_dtt_usuario As New DataTable

        t_dtt_usuario = seg_usuario.f_dttseg_usuarios("id in(" & samm_web.web.f_int_usuarioActual & ") and active=1 ", "", "usuario, nombre", "")


        imbGuardar.Visible = True
        ' In consulta the inputs get locked styles and the pickers stop posting back. The number,
        ' prefix and separator are then given the highlighted document style, which replaces the
        ' locked style set a few lines earlier.
        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_documento_numero.CssClass = "txt_entero_blo"
            txt_prefijo.CssClass = "txt_formulario_blo"
            fec_fecha_ff.CssClass = "txt_fecha_blo"

            fec_fecha_ff.CssClassHora = "txt_hora_blo"

            bus_subtipoDocumento.CssClass = "_blo"

            busSolicitante.a_bol_postBack = False
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            txt_concepto.CssClass = "txt_formulario_blo"
            txt_documento_codigo.CssClass = "txt_formulario_blo"
            bus_prioridadDocumento.CssClass = "_blo"
            txt_documentoGasto.CssClass = "txt_formulario_blo"
            bus_subtipoDocumento.a_bol_postBack = False

            bus_estados.CssClass = "_blo"
            bus_estados.a_bol_deshabilitar = True

        End If

        ' Search mode clears all values first, so no loaded record leaks into the filter
        ' f_str_obtenerFiltro builds.
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            imbGuardar.Attributes.Item("onkeypress") = ""
            s_limpiarControles()

            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_dias.CssClass = "txt_entero_bus"
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            txt_documento_codigo.CssClass = "txt_formulario_bus"
            fec_fecha_ff.CssClass = "txt_fecha_bus"
            fec_fecha_ff.CssClassHora = "txt_hora_bus"

            bus_subtipoDocumento.CssClass = "_bus"
            bus_prioridadDocumento.CssClass = "_bus"
            busSolicitante.a_bol_postBack = False
            bus_estados.a_bol_deshabilitar = False
            bus_estados.CssClass = "_bus"
            busSolicitante.CssClass = "_bus"

            txt_documentoGasto.CssClass = "txt_formulario_bus"
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_concepto.CssClass = "txt_formulario_bus"

            lbl_separador.CssClass = "lbl"

            bus_subtipoDocumento.a_bol_postBack = False
            ' The subtype list is rebound here because s_limpiarControles cleared the picker
            ' above.
            bus_subtipoDocumento.a_str_filtros = f_str_obtenerFiltroDocumento(enu_tipoDocumento.GASTO)
            bus_subtipoDocumento.s_enlazar()
            ftb_dias.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        End If

        ' Creating and editing share this branch; s_controlesEdicion, called inside, handles the
        ' differences between new and existing records.
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then

                fec_fecha_ff.FechaSeleccionada = fec_fecha_ff.FechaSeleccionada

            End If

            ' Pressing enter on the save button goes through eval_enter with the message label's
            ' client id. In search mode this handler is emptied instead.
            imbGuardar.Attributes.Item("onkeypress") = "javascript:" & _
           "return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"

            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_prefijo.ReadOnly = True

            Dim t_obj_documento As New doc_documento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

            txt_documento_numero.CssClass = "txt_entero"
            txt_documentoGasto.CssClass = "txt_formulario"
            txt_documento_codigo.CssClass = "txt_formulario"
            txt_prefijo.CssClass = "txt_formulario"
            fec_fecha_ff.CssClass = "txt_fecha"
            fec_fecha_ff.CssClassHora = "txt_hora"
            txt_dias.CssClass = "txt_numero"
            bus_subtipoDocumento.CssClass = ""
            ' While editing, the days field takes the application's valid characters instead of
            ' only the decimal separator.
            ftb_dias.ValidChars = Aplicacion.f_str_validarCaracteres()


            bus_estados.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.GASTO
            bus_estados.s_enlazar()
            bus_prioridadDocumento.CssClass = ""
            txt_concepto.CssClass = "txt_formulario"
            busSolicitante.CssClass = ""
            bus_estados.CssClass = ""
            ' The states picker stays disabled while editing. A new record's state is set on save
            ' from the subtype's initial state.
            bus_estados.a_bol_deshabilitar = True
            busSolicitante.a_bol_postBack = True
            txt_documento_numero.CssClass = "lbl_docResaltado"

            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            bus_subtipoDocumento.a_bol_postBack = True


            Dim drops As DropDownList = bus_subtipoDocumento.FindControl("drplistado")

            Dim t_objtdoc_subtipoDocumentos As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("cargarsolicitante=1 and active=1 and id_tipoDocumento=" & enu_tipoDocumento.GASTO, "", "id,cargarSolicitante", "")

            ' Strips "return" and "false;" from the subtype picker's client change script, so that
            ' script no longer returns false from the change event.
            bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")


            ' Restricts the priority picker to the priorities linked to the selected subtype, as
            ' bus_subtipoDocumento_seleccionar does. If no link rows exist, the temporary filter
            ' is emptied and all priorities are listed.
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim t_obj_dataTable As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado,
                                                                                                                  "", "", samm_web.web.f_str_empresaActual)
                If t_obj_dataTable.Rows.Count > 0 Then
                    ' Example: link rows with id_prioridadDocumento 3 and 8, joined with ",", give
                    ' the filter " id in (3,8 )".
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & samm_logica.Miscelanea.f_str_campoToComas(t_obj_dataTable, "id_prioridadDocumento", ",") & " )"
                Else
                    bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If
                bus_prioridadDocumento.s_enlazar()
            End If

        End If

        ' Visibility from the grid configuration is applied last, so it wins over anything set
        ' above.
        s_establecerParametrosControles()

    End Sub

    ''' <summary>
    ''' Clears edit-time settings for consulta and busqueda: the subtype list is rebound with
    ''' postback on, the subtype and date are no longer required, and the number, prefix and days
    ''' fields become writable.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        bus_subtipoDocumento.a_str_filtros = f_str_obtenerFiltroDocumento(enu_tipoDocumento.GASTO)
        bus_subtipoDocumento.s_enlazar()
        bus_subtipoDocumento.a_bol_postBack = True

        bus_subtipoDocumento.a_bln_obligatorio = False

        fec_fecha_ff.a_bln_obligatorio = False

        txt_prefijo.ReadOnly = False
        txt_documento_numero.ReadOnly = False
        txt_dias.ReadOnly = False
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
    End Sub

    ''' <summary>
    ''' Hides the search-range controls and makes the prefix and number read-only, because in these
    ''' states they are filled by the subtype and the saved record.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""


        lbl_fecha_ff_busDesde.Visible = False
        lbl_fecha_ff_busA.Visible = False

        fec_fecha_ff_bus.Visible = False

        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True


    End Sub

    ''' <summary>
    ''' Focus goes to the subtype picker through its client id after the base class handles focus.
    ''' </summary>
    Public Overrides Sub Focus()

        MyBase.Focus()
        SetFocus(bus_subtipoDocumento.a_str_clientID)
    End Sub

    ''' <summary>
    ''' Empties every input and picker, including the upper-bound search fields and the consignado
    ''' selection.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        fec_fecha_ff.FechaSeleccionada = Nothing
        txt_concepto.Texto = ""


        txt_dias.Text = ""
        txt_prefijo.Text = ""

        bus_subtipoDocumento.s_limpiar()

        txt_documento_codigo.Text = ""


        busSolicitante.s_limpiar()

        txt_documento_numero.Text = ""
        txt_documento_numero_bus.Text = ""

        txt_documentoGasto.Texto = ""
        bus_prioridadDocumento.s_limpiar()

        rbl_consignado.ClearSelection()


        bus_estados.s_limpiar()


    End Sub

    ''' <summary>
    ''' A positive id loads that record from the database. An id of 0 or less loads the per-user
    ''' draft file that s_guardarFormulario writes, if it exists. Both paths end by applying field
    ''' visibility.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            Dim t_obj_doc_documento_gasto As New doc_documento_gasto(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid decides editability below, so it must be read before f_bol_registroEditable
            ' is called.
            a_str_uid = t_obj_doc_documento_gasto.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.gasto")

            ' For a record that cannot be edited, the auxiliary texts are loaded so the subtype
            ' and solicitante can be shown as text instead of as ids.
            If Not (m_bol_registroEditable) Then
                t_obj_doc_documento_gasto.f_str_enlazarAuxiliares()
            End If

            fec_fecha_ff.FechaSeleccionada = t_obj_doc_documento_gasto.a_dat_fecha_ff

            txt_documento_codigo.Text = t_obj_doc_documento_gasto.a_str_documento_codigo


            txt_concepto.Texto = t_obj_doc_documento_gasto.a_str_concepto


            txt_documento_numero.Text = t_obj_doc_documento_gasto.a_int_documento_numero
            txt_prefijo.Text = t_obj_doc_documento_gasto.a_str_prefijo
            ' "{0:F}" writes the days as a fixed-point number with the culture's default decimal
            ' digits. For example, 3 becomes "3.00" where two decimals are the default.
            txt_dias.Text = String.Format("{0:F}", t_obj_doc_documento_gasto.a_int_dias)
            txt_documentoGasto.Texto = t_obj_doc_documento_gasto.a_str_documento_gasto

            bus_prioridadDocumento.ValorSeleccionado = t_obj_doc_documento_gasto.a_int_id_prioridadDocumento

            ' The radio list holds the values 1 and 0, so setting Text selects the matching item
            ' for True or False.
            If t_obj_doc_documento_gasto.a_bol_consignado = True Then
                rbl_consignado.Text = 1
            Else
                rbl_consignado.Text = 0
            End If

            ' Editable records select the subtype and recompute the prefix, and clear any fixed
            ' text. Locked records only show the stored subtype text.
            If m_bol_registroEditable Then

                bus_subtipoDocumento.ValorSeleccionado = t_obj_doc_documento_gasto.a_int_id_subtipoDocumento
                CType(Page, samm_web.FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)

                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = t_obj_doc_documento_gasto.a_str_subtipoDocumento_aux
            End If


            If m_bol_registroEditable Then

                busSolicitante.ValorSeleccionado = t_obj_doc_documento_gasto.a_int_id_usuario_solicitante
                busSolicitante.a_str_texto = ""
            Else
                busSolicitante.a_str_texto = t_obj_doc_documento_gasto.a_str_usuario_solicitante_aux
            End If


            Dim t_obj_documento As New doc_documento(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            If m_bol_registroEditable Then

                ' a_int_idRegistroSeleccionado was set to the positive id above, so for an
                ' editable record the state either stays as it is (when the user may edit) or
                ' becomes consulta.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then

                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If

            ' The state is set for display only; the picker is disabled in nuevo and edicion.
            bus_estados.ValorSeleccionado = t_obj_doc_documento_gasto.a_int_id_estadoTipoDocumento
        Else

            ' The draft path is the temp folder plus the part of the raw URL from "doc_" up to
            ' ".aspx", then "_" and the user id, then ".dat". For example,
            ' ".../doc_gasto.aspx?src=4" with user 12 gives ".../archivos/temp/doc_gasto_12.dat".
            ' The URL must contain "doc_" followed by ".aspx", otherwise Substring throws.
            Dim t_str_path As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") &
                                    Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) &
                                    "_" & samm_web.web.f_int_usuarioActual() & ".dat"

            If System.IO.File.Exists(t_str_path) Then

                Dim t_obj_serializador As New samm_logica.Serializador
                Dim t_obj_domDo As doc_documento_gasto
                Dim t_obj_doc As doc_documento

                ' The same file is read twice, once as doc_documento_gasto for the field values
                ' and once as doc_documento for the uid used in the editability check.
                t_obj_domDo = CType(t_obj_serializador.f_bol_desSerializar(t_str_path), capadatos.samm_datos.doc_documento_gasto)
                t_obj_doc = CType(t_obj_serializador.f_bol_desSerializar(t_str_path), capadatos.samm_datos.doc_documento)
                a_str_uid = t_obj_doc.f_str_getUid()
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.gasto")

                ' The prefix is recomputed before the subtype from the draft is selected below,
                ' and the draft's own prefix then overwrites txt_prefijo.
                CType(Page, samm_web.FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)

                fec_fecha_ff.FechaSeleccionada = t_obj_domDo.a_dat_fecha_ff

                txt_documento_codigo.Text = t_obj_domDo.a_str_documento_codigo


                txt_concepto.Texto = t_obj_domDo.a_str_concepto


                txt_documento_numero.Text = t_obj_domDo.a_int_documento_numero
                txt_prefijo.Text = t_obj_domDo.a_str_prefijo

                txt_dias.Text = String.Format("{0:F}", t_obj_domDo.a_int_dias)

                If t_obj_domDo.a_bol_consignado = True Then
                    rbl_consignado.Text = 1
                Else
                    rbl_consignado.Text = 0
                End If


                ' The subtype and solicitante pickers are rebound after their values are set, so
                ' the restored selections show.
                bus_subtipoDocumento.ValorSeleccionado = t_obj_domDo.a_int_id_subtipoDocumento
                bus_subtipoDocumento.s_enlazar()

                busSolicitante.ValorSeleccionado = t_obj_domDo.a_int_id_usuario_solicitante
                busSolicitante.s_enlazar()

                bus_estados.ValorSeleccionado = t_obj_domDo.a_int_id_estadoTipoDocumento


            End If
        End If

        s_establecerParametrosControles()
    End Sub


    ''' <summary>
    ''' Sends the client an array of "priorityId|strategy" strings for GASTO priorities, assigned to
    ''' the script variable estrategia. The client code in Documentos.js can then use it. Each
    ''' strategy text is JavaScript-escaped before quoting.
    ''' </summary>
    Private Sub s_estrategiaDocumento()

        Dim t_dtt_valoresPrioridad As DataTable
        Dim t_str_arregloPrioridades As String = ""
        ' The strategy name is fetched with a subquery per priority row, based on
        ' id_estrategiaPrioridad.
        t_dtt_valoresPrioridad = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_tipoDocumento.GASTO, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", samm_web.web.f_str_empresaActual)


        For Each t_dtr_valoresPrioridad As DataRow In t_dtt_valoresPrioridad.Rows
            ' Each row adds a leading comma, which the step below removes. Example: rows (3,"A")
            ' and (5,"B") build ",'3|A','5|B'" and then "['3|A','5|B']".
            t_str_arregloPrioridades &= ",'" & t_dtr_valoresPrioridad.Item("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(t_dtr_valoresPrioridad.Item("estrategiaPrioridad"))) & "'"
        Next

        ' With no priority rows the script is not registered, so estrategia is not assigned by
        ' this control.
        If t_str_arregloPrioridades <> "" Then
            t_str_arregloPrioridades = "[" & t_str_arregloPrioridades.Remove(0, 1) & "]"
            Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " & t_str_arregloPrioridades & ";", True)
        End If
    End Sub

    ''' <summary>
    ''' Stores the CMM text from Documento.f_str_CMM with the COMERCIAL procedure into the document
    ''' and saves it. Any update error is appended to t_str_error rather than replacing it, so
    ''' callers can collect several errors.
    ''' </summary>
    Public Sub s_almacenarCMM(ByRef t_obj_doc_documento As doc_documento, ByRef t_str_error As String)

        t_obj_doc_documento.a_str_documento = Documento.f_str_CMM(t_obj_doc_documento.a_int_id, enu_cmm_procedimiento.COMERCIAL.ToString)

        t_str_error += t_obj_doc_documento.f_strActualizar(Nothing)

    End Sub


    ''' <summary>
    ''' In nuevo or edicion it saves and, if no message was left, tells the grid and refreshes the
    ''' master page's upp_barra panel. In busqueda it sends the current filter to the grid. Other
    ''' states do nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            s_guardarFormulario()

            ' An empty lbl_mensaje is treated as success. Any text there, whether a save error or
            ' the text returned by s_accionesAlCrearDocumento, skips the grid and bar refresh.
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))

                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides each optional field pair by whether its column name appears in the grid
    ''' configuration for doc_documento.gasto. The names must match the configuration exactly, for
    ''' example "[documento.gasto]" with brackets and "doc_documento_gasto_documento_codigo" with
    ''' its prefix.
    ''' </summary>
    Private Sub s_establecerParametrosControles()
        Dim t_dtt_DocumentoGasto As DataTable = Nothing
        t_dtt_DocumentoGasto = Aplicacion.f_dtt_columnasGrilla("doc_documento.gasto", True, True)
        ' Reduced to distinct "columna" values, so duplicate configuration rows count once.
        t_dtt_DocumentoGasto = t_dtt_DocumentoGasto.DefaultView.ToTable(True, "columna")

        If f_bln_ocultarCampo(t_dtt_DocumentoGasto, "fecha_ff") Then
            lbl_fecha_ff.Visible = True
            fec_fecha_ff.Visible = True
        Else
            lbl_fecha_ff.Visible = False
            fec_fecha_ff.Visible = False
            ' A hidden date is also emptied, so no stale date is saved or used as a filter.
            fec_fecha_ff.FechaSeleccionada = Nothing
        End If

        If f_bln_ocultarCampo(t_dtt_DocumentoGasto, "doc_documento_gasto_documento_codigo") Then
            txt_documento_codigo.Visible = True
            lbl_documento_codigo.Visible = True
        Else
            txt_documento_codigo.Visible = False
            lbl_documento_codigo.Visible = False

        End If

        If f_bln_ocultarCampo(t_dtt_DocumentoGasto, "[documento.gasto]") Then
            lbl_documento_gasto.Visible = True
            txt_documentoGasto.Visible = True
        Else
            lbl_documento_gasto.Visible = False
            txt_documentoGasto.Visible = False
        End If

        If f_bln_ocultarCampo(t_dtt_DocumentoGasto, "consignado") Then
            lbl_consignado.Visible = True
            rbl_consignado.Visible = True
        Else
            lbl_consignado.Visible = False
            rbl_consignado.Visible = False
        End If

        If f_bln_ocultarCampo(t_dtt_DocumentoGasto, "dias") Then
            lbl_dias.Visible = True
            txt_dias.Visible = True
        Else
            lbl_dias.Visible = False
            txt_dias.Visible = False
        End If

        If f_bln_ocultarCampo(t_dtt_DocumentoGasto, "concepto") Then
            lbl_concepto.Visible = True
            txt_concepto.Visible = True
        Else
            lbl_concepto.Visible = False
            txt_concepto.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True when a row's "columna" equals the given name exactly, with a case-sensitive
    ''' string comparison, and False for an empty table. Callers show the field on True.
    ''' </summary>
    Public Function f_bln_ocultarCampo(p_str_campo As DataTable, p_str_nombreCampo As String) As Boolean
        For Each t_dtr_DocumentoGasto As DataRow In p_str_campo.Rows
            If p_str_nombreCampo = t_dtr_DocumentoGasto("columna").ToString() Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starts from "1=1" so each condition can be appended with " and " whatever was added
        ' before.
        Dim t_str_filtro As String = "1=1"


        If txt_concepto.Texto <> "" Then
            ' Single quotes are doubled for the SQL literal. Example: concepto O'Neil gives " and
            ' [concepto] like '%O''Neil%'".
            t_str_filtro = t_str_filtro & " and [concepto] like '%" & txt_concepto.Texto.Replace("'", "''") & "%'"
        End If

        '' Gets the selected Id
        If bus_subtipoDocumento.ValorSeleccionado <> 0 And bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            ' 0 and -1 are both treated as no subtype chosen.
            t_str_filtro = t_str_filtro & " and [doc_documento_gasto_id_subtipoDocumento] = " & bus_subtipoDocumento.ValorSeleccionado
        End If

        If txt_documento_codigo.Text <> "" Then
            t_str_filtro = t_str_filtro & " and [doc_documento_gasto_documento_codigo] like '%" & txt_documento_codigo.Text.Replace("'", "''") & "%'"
        End If

        If fec_fecha_ff.Texto <> "" Then
            ' The main date field is the lower bound and fec_fecha_ff_bus the upper bound; either
            ' can be used alone.
            t_str_filtro = t_str_filtro & " and [fecha_ff] >= " & Idae.f_str_fechaBD_hora(fec_fecha_ff.FechaSeleccionada)
        End If

        If fec_fecha_ff_bus.Texto <> "" Then
            t_str_filtro = t_str_filtro & " and [fecha_ff] <= " & Idae.f_str_fechaBD_hora(fec_fecha_ff_bus.FechaSeleccionada)
        End If

        ' The consignado value (1 or 0) and the days text are matched with LIKE as text, not
        ' compared as numbers.
        If rbl_consignado.Text <> "" Then
            t_str_filtro = t_str_filtro & " and [consignado] like '%" & rbl_consignado.Text.Replace("'", "''") & "%'"
        End If


        If txt_dias.Text <> "" Then
            t_str_filtro = t_str_filtro & " and [dias] like '%" & txt_dias.Text.Replace("'", "''") & "%'"
        End If


        If txt_documento_numero.Text <> "" Then
            ' Val reads the leading number of the text, so "12abc" gives 12 and non-numeric text
            ' gives 0. The upper bound below works the same way.
            t_str_filtro = t_str_filtro & " and [doc_documento_gasto_documento_numero] >= " & Val(txt_documento_numero.Text)
        End If

        If txt_documento_numero_bus.Text <> "" Then
            t_str_filtro = t_str_filtro & " and [doc_documento_gasto_documento_numero] <= " & Val(txt_documento_numero_bus.Text)
        End If

        ' The solicitante is filtered by id but only when a display text is selected, not by
        ' checking the id.
        If busSolicitante.TextoSeleccionado <> "" Then
            t_str_filtro = t_str_filtro & " and [id_usuario_solicitante] = " & busSolicitante.ValorSeleccionado
        End If

        If txt_documentoGasto.Texto <> "" Then
            t_str_filtro = t_str_filtro & " and [documento.gasto] like '%" & txt_documentoGasto.Texto.Replace("'", "''") & "%'"
        End If

        If bus_prioridadDocumento.ValorSeleccionado > 0 Then
            ' Priority and state ids are matched with LIKE '%id%', so 1 also matches ids such as
            ' 10 or 21.
            t_str_filtro = t_str_filtro & " and [doc_documento_gasto_id_prioridadDocumento] like '%" & bus_prioridadDocumento.ValorSeleccionado & "%'"
        End If

        If bus_estados.ValorSeleccionado > 0 Then
            t_str_filtro = t_str_filtro & " and [doc_documento_gasto_id_estadoTipoDocumento] like '%" & bus_estados.ValorSeleccionado & "%'"
        End If

        Return t_str_filtro


    End Function

    ''' <summary>
    ''' Turns on contextual help: text fields get click and focus handlers that show a help bubble
    ''' with resource text, and blur or keypress handlers that hide it. Custom pickers receive the
    ''' text through textoBocadillo. The resource text is inserted between single quotes in the
    ''' script.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_documento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_gasto_codigo") & "')"
        txt_documento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_gasto_codigo") & "')"
        txt_documento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        busSolicitante.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_id_usuario_solicitante")
        fec_fecha_ff.TextoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_fecha_ff")
        rbl_consignado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_consignado") & "')"
        rbl_consignado.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_consignado") & "')"
        ' While the pointer is over the radio list the document mousedown handler is removed, and
        ' it is restored on mouseout, so clicking the list does not close its own bubble.
        rbl_consignado.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_consignado.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento

        txt_documento_numero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_documento_numero") & "')"
        txt_documento_numero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_documento_numero") & "')"

        txt_documento_numero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_prefijo") & "')"
        txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_prefijo") & "')"

        txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        fec_fecha_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fecha_ff_bus.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento

        txt_concepto.TextoBocadillo = Resources.res_campoAyuda.gas_gasto_concepto

        ' These assignments replace the txt_documento_codigo handlers set at the top of this
        ' method, so the doc_documento_gasto_codigo help text is the one shown.
        txt_documento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_gasto_codigo") & "')"
        txt_documento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_gasto_codigo") & "')"
        txt_documento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Setting onkeypress on txt_dias replaces the pulsaNumero handler that
        ' s_inicializarControles adds for comma-decimal cultures.
        txt_dias.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_dias.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_dias") & "')"
        txt_dias.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gas_gasto_dias") & "')"
        txt_dias.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_dias.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub


    ''' <summary>
    ''' Removes the help handlers by setting them to empty strings and clears the bubble texts of
    ''' the date and subtype pickers.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_documento_codigo.Attributes("onclick") = ""
        txt_documento_codigo.Attributes("onfocus") = ""
        txt_documento_codigo.Attributes("onblur") = ""
        txt_documento_codigo.Attributes("onkeypress") = ""


        txt_documento_numero.Attributes("onclick") = ""
        txt_documento_numero.Attributes("onfocus") = ""
        txt_documento_numero.Attributes("onblur") = ""
        txt_documento_numero.Attributes("onkeypress") = ""

        txt_prefijo.Attributes("onclick") = ""
        txt_prefijo.Attributes("onfocus") = ""
        txt_prefijo.Attributes("onblur") = ""
        txt_prefijo.Attributes("onkeypress") = ""

        fec_fecha_ff.TextoBocadillo = ""
        fec_fecha_ff_bus.TextoBocadillo = ""
        bus_subtipoDocumento.textoBocadillo = ""


        txt_concepto.Attributes("onclick") = ""
        txt_concepto.Attributes("onfocus") = ""
        txt_concepto.Attributes("onblur") = ""
        txt_concepto.Attributes("onkeypress") = ""

        txt_documento_codigo.Attributes("onclick") = ""
        txt_documento_codigo.Attributes("onfocus") = ""
        txt_documento_codigo.Attributes("onblur") = ""
        txt_documento_codigo.Attributes("onkeypress") = ""


        ' Emptying onkeypress here also removes any pulsaNumero handler from txt_dias.
        txt_dias.Attributes("onclick") = ""
        txt_dias.Attributes("onfocus") = ""
        txt_dias.Attributes("onblur") = ""
        txt_dias.Attributes("onkeypress") = ""
        rbl_consignado.Attributes("onclick") = ""
        rbl_consignado.Attributes("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Copies the controls into a doc_documento_gasto and then updates it, inserts it, or keeps it
    ''' as a draft in a temp file. Errors go to lbl_mensaje. When a new id results, the creation
    ''' actions run and the form switches to the new record.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim t_str_error As String = ""
        Dim t_obj_documentoGasto As doc_documento_gasto

        ' An id of 0 builds a new object for the current user; otherwise the existing record is
        ' loaded so the fields below overwrite it.
        If a_int_idRegistroSeleccionado = 0 Then
            t_obj_documentoGasto = New doc_documento_gasto(samm_web.web.f_int_usuarioActual)
        Else
            t_obj_documentoGasto = New doc_documento_gasto(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        End If

        t_obj_documentoGasto.a_dat_fecha_ff = fec_fecha_ff.FechaSeleccionada

        ' The prefix comes from the selected subtype's record, not from txt_prefijo. The subtype
        ' id itself is assigned only when the picker is not -1.
        t_obj_documentoGasto.a_str_prefijo = (New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1)).a_str_prefijo
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then t_obj_documentoGasto.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado

        t_obj_documentoGasto.a_str_concepto = txt_concepto.Texto
        ' IIf evaluates both branches, and the chosen value is converted to the property's type.
        ' An empty days field gives 0.
        t_obj_documentoGasto.a_int_dias = IIf(txt_dias.Text <> "", txt_dias.Text, 0)

        ' The selected value "1" or "0" is converted to True or False; with nothing selected
        ' consignado is False.
        t_obj_documentoGasto.a_bol_consignado = IIf(rbl_consignado.SelectedValue <> "", rbl_consignado.SelectedValue, False)

        t_obj_documentoGasto.a_str_documento_codigo = txt_documento_codigo.Text
        ' Solicitante ids of 0 or less are stored as 0.
        t_obj_documentoGasto.a_int_id_usuario_solicitante = IIf(busSolicitante.ValorSeleccionado > 0, busSolicitante.ValorSeleccionado, 0)
        t_obj_documentoGasto.a_int_id_moneda = 1
        ' A priority of -1 leaves the object's current priority unchanged.
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then t_obj_documentoGasto.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado

        t_obj_documentoGasto.a_str_documento_gasto = txt_documentoGasto.Texto

        Dim t_int_numero As Integer

        ' The number left in t_int_numero after this call is shown in txt_documento_numero and
        ' stored on the object; if the call does not set it, it stays 0. This error value is later
        ' replaced by the save result below.
        t_str_error = samm_web.FormularioDocumento.f_str_accionesAlCrearDocumento(a_int_idRegistroDuplicar, t_obj_documentoGasto.a_int_id, t_int_numero)

        txt_documento_numero.Text = t_int_numero
        t_obj_documentoGasto.a_int_documento_numero = txt_documento_numero.Text

        Dim t_objdoc_documento As New doc_documento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

        ' Creation-only steps: link the source document from src, set the subtype's initial state,
        ' and validate the flow from the source before inserting.
        If a_int_idRegistroSeleccionado = 0 Then


            If Request.QueryString("src") <> "" Then

                t_obj_documentoGasto.a_int_id_documento = Request.QueryString("src")
            End If

            ' The state comes from the subtype's configured initial state, not from the disabled
            ' states picker.
            t_obj_documentoGasto.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(t_obj_documentoGasto.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_estadotipodocumento"))

            'si al hacer el documento en la primera etapa, el flujo permite rellenar items automaticamente no podra guardar 
            'el documento inicial (ya que se corre el riesgo de que exista mas de un flujo de ese tipo subtipo), el usuario
            'debera guardar el documento y despues editarlo y entrar a items y rellenar los items con el flujo rapido.
            Dim t_obj_doc_documento As New doc_documento(t_obj_documentoGasto.a_int_id_documento, samm_web.web.f_int_usuarioActual)


            ' A result of -1 from the flow check rejects the save with errorFlujoDocumento, and
            ' nothing is inserted or written to file.
            If CInt(Documento.f_int_validaReplicarItemsEnFlujoDocumento(t_obj_doc_documento.a_int_id_subtipoDocumento, t_obj_doc_documento.a_int_id_estadoTipoDocumento,
                                                                       t_obj_documentoGasto.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_flujoDocumento"))) <> -1 Then

                ' When the subtype has mandatory attributes the record is not inserted. It is
                ' serialized to the per-user temp file that s_enlazar reads for id 0, and the grid
                ' receives "inc_datosEquipo".
                If Documento.f_bol_documentoConAtributosObligatorios(t_obj_documentoGasto.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual) Then

                    a_str_argumento = "inc_datosEquipo"
                    a_bln_atributoObligatorio = True


                    ' The file name is built the same way as the path in s_enlazar, from the URL's
                    ' "doc_" part and the user id.
                    t_str_error = (New Serializador).f_str_serializar(HttpContext.Current.Server.MapPath("../../archivos/temp/"),
                                                                   Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & samm_web.web.f_int_usuarioActual(),
                                                                   t_obj_documentoGasto)

                Else
                    a_str_argumento = ""

                    t_str_error = t_obj_documentoGasto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)


                End If

            Else
                t_str_error = Resources.res_mensajes.errorFlujoDocumento
            End If
        Else
            t_str_error = t_obj_documentoGasto.f_strActualizar(Nothing)
        End If

        ' Any non-empty error is shown prefixed with errorGuardar, and the form state is not
        ' changed.
        If t_str_error <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & t_str_error
        Else
            ' A different id after saving means an insert took place. In the draft path the id is
            ' not changed here, so the creation actions are skipped.
            If a_int_idRegistroSeleccionado <> t_obj_documentoGasto.a_int_id Then
                ' The creation actions' return text goes into lbl_mensaje, so imbGuardar_Click
                ' refreshes the grid only when that text is empty.
                lbl_mensaje.Text = CType(Page, samm_web.FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, t_obj_documentoGasto.a_int_id, txt_documento_numero)
                a_int_idRegistroSeleccionado = t_obj_documentoGasto.a_int_id
                ' Re-runs the state setup with the new id, so the form switches from creation to
                ' the saved record.
                s_cambiarEstadoControles()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs when the user picks a subtype: refreshes the prefix and, for a positive id, limits the
    ''' priority list to that subtype's linked priorities (all priorities if none are linked).
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        CType(Page, samm_web.FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)

        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            Dim t_obj_dataTable As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado,
                                                                                                                  "", "", samm_web.web.f_str_empresaActual)
            If t_obj_dataTable.Rows.Count > 0 Then
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & samm_logica.Miscelanea.f_str_campoToComas(t_obj_dataTable, "id_prioridadDocumento", ",") & " )"
            Else
                bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            bus_prioridadDocumento.s_enlazar()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the due date only in nuevo. Edits and searches keep the date unchanged when the
    ''' priority changes.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        'el estado nuevo es el estado temporal para hallar al prioridad por estrategia

        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            ' The due date comes from the priority and a base date. The base is the current date
            ' unless that date is 1900-01-01 or Date.MinValue, in which case the configured date
            ' is used. An empty equipment object (-1) is passed.
            fec_fecha_ff.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado,
                                                                         IIf(fec_fecha_ff.FechaSeleccionada <> #1/1/1900# And fec_fecha_ff.FechaSeleccionada <> Date.MinValue, fec_fecha_ff.FechaSeleccionada, samm_web.web.f_dta_fechaConfigurada()),
                                                                         New equ_equipo(-1))
        End If

    End Sub

End Class
End Namespace
