' Code-behind for a quotation document user control, built on formularioASCX. The generated
' document id is kept in ViewState so it survives postbacks. URL parameters are read on the first
' request only. Client scripts are registered on every load, and the form strategy and control
' setup run once. The save button acts on the form state, and s_precargarInfo fills the controls
' from the source document named by the "src" query value.
Imports website.samm_web
Imports capadatos.samm_datos
Imports samm_logica
Imports controles
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion
    Inherits formularioASCX

    Public Property a_int_idDocumentoGen As Integer
        Get
            ' ViewState hands back an Object that is converted to Integer on return; if the
            ' property was never set, the Nothing value converts to 0.
            Return ViewState("a_int_idDocumentoGen")
        End Get
        Set(ByVal value As Integer)
            ' Stored in ViewState, so the id is kept across postbacks of this control without
            ' being read again.
            ViewState("a_int_idDocumentoGen") = value
        End Set
    End Property

    ''' <summary>
    ''' invocacion de objetos para inicializacion de propiedades
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Runs on the initial request only; on postbacks s_parametrosURL is not called again.
        If Not IsPostBack Then
            s_parametrosURL()
        End If
    End Sub

    ''' <summary>
    ''' instrucciones iniciales del formulario, invocación de objetos
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Registered on every load, including postbacks, and passes the client id of the save
        ' button to the restaurar_enter script function.
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), _
            "JavaScript", "javascript:restaurar_enter('" + imbGuardar.ClientID + "');", True)

        ' Relies on the date control holding a child named dv_fecha; the class attribute is set
        ' again on each load, so the copy-date block keeps it after every postback.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "noVisibleFechaCopia", "document.getElementById('" & CType(fec_fecha_fhCopia.FindControl("dv_fecha"), HtmlControls.HtmlGenericControl).ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)

        If Not Page.IsPostBack Then
            ' Adding the application version as a query string changes the script URL for each
            ' version, so browsers fetch the new file instead of a cached one.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" + Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" + Aplicacion.f_str_version())
            ' s_estrategiaDocumento runs before s_inicializarControles, and both run on the first
            ' load only.
            s_estrategiaDocumento() ' entrada a la logica del formulario
            s_inicializarControles() ' inicia los controles 
        End If
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "TRMmostrar", "TRMmostrar();", True)
    End Sub

    ''' <summary>
    ''' crea un segumiento u actualiza el registro activo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' States 0 and 3 save, and state 1 only refreshes the grid with a filter. Any other state
        ' does neither and just registers the TRMmostrar script.
        If a_enu_estadoFormulario = 0 Or a_enu_estadoFormulario = 3 Then
            s_guardarFormulario()
            ' An empty message label counts as success; any text left by s_guardarFormulario skips
            ' the grid event and the refresh of the master page's update panel.
            If lbl_mensaje.Text = "" Then

                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))

                ' Forces the master page's upp_barra update panel to render again in the same
                ' postback.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = 1 Then

            Dim a_filtro As String = ""
            ' For client users a branch filter is appended with " and ", e.g. "x=1" plus " and "
            ' plus the branch filter. An empty branch filter adds nothing.
            If web.f_bln_esCliente Then
                Dim filtroSucursal As String = s_filtro_sucural_cliente("id_sucursal")
                If filtroSucursal <> "" Then
                    a_filtro = " and " & filtroSucursal
                End If
            End If


            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro() + a_filtro))
        End If
        ScriptManager.RegisterStartupScript(Me, Page.GetType(), "TRMmostrar", "TRMmostrar();", True)
    End Sub

    ''' <summary>
    ''' toma el evento de cambio de posición del checkbox y ubica el TOOLTIP de las indicaciones del llenando sobre los controles 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' subrutina para ajustes personalizados a los datos del formulario en ejecución cuando se precarga información
    ''' precarga propiedades comunes de los formularios de documentos
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_precargarInfo()

        ' The source document comes from the "src" query value, which must be numeric because it
        ' is later passed through CInt.
        Dim a_doc_doc As New doc_documento(Request.QueryString.Item("src"))
        Dim a_doc_stDoc_origen As New doc_subtipoDocumento(a_doc_doc.a_int_id_subtipoDocumento)

        ' precarga prioridad estimada y esfuerzo     
        Dim a_dt_prioridadOrigen As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & (New doc_prioridadDocumento(a_doc_doc.a_int_id_prioridadDocumento)).a_str_prioridadDocumento_codigo & "' and id_tipodocumento=" & CType(Page, FormularioDocumento).tipoDocumento)
        ' Types 1, 2, 4 and 9 prefill fields; type 3 and any other type leave them unchanged.
        Select Case a_doc_doc.a_int_id_tipodocumento
            Case 1 ' solicitud de servicio 

                Dim a_doc_ss As New doc_documento_solicitud(a_doc_doc.a_int_id)

                bus_equipo.ValorSeleccionado = a_doc_ss.a_int_id_equipo
                ' The client is selected only if Tercero.f_bln_usuarioAsignado approves it for the
                ' current user; otherwise -1 is selected.
                bus_tercero_cliente.ValorSeleccionado = IIf(Tercero.f_bln_usuarioAsignado(a_doc_ss.a_int_id_tercero_cliente, web.f_int_usuarioActual, a_doc_ss.f_str_getEid), a_doc_ss.a_int_id_tercero_cliente, -1)
                ' s_bus_tercero runs right after the client is set and before the branch is
                ' assigned. s_bus_equipo runs after the branch.
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = a_doc_ss.a_int_id_sucursal
                s_bus_equipo(False)

                ' Each contact field is replaced only when the source value is not empty. For
                ' example, an empty solicitante keeps whatever txt_contacto already holds.
                txt_contacto.Text = IIf(a_doc_ss.a_str_solicitante <> "", a_doc_ss.a_str_solicitante, txt_contacto.Text)
                txt_cargo.Text = IIf(a_doc_ss.a_str_cargo <> "", a_doc_ss.a_str_cargo, txt_cargo.Text)
                txt_email.Text = IIf(a_doc_ss.a_str_email <> "", a_doc_ss.a_str_email, txt_email.Text)
                txt_telefono.Text = IIf(a_doc_ss.a_str_telefono <> "", a_doc_ss.a_str_telefono, txt_telefono.Text)

            Case 2 ' orden de trabajo

                Dim a_doc_ot As New doc_documento_ot(a_doc_doc.a_int_id)

                bus_equipo.ValorSeleccionado = a_doc_ot.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = IIf(Tercero.f_bln_usuarioAsignado(a_doc_ot.a_int_id_tercero_cliente, web.f_int_usuarioActual, a_doc_ot.f_str_getEid), a_doc_ot.a_int_id_tercero_cliente, -1)
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = a_doc_ot.a_int_id_sucursal
                s_bus_equipo(False)

                ' Work orders copy contact, position and email, but not the phone.
                txt_contacto.Text = IIf(a_doc_ot.a_str_contacto <> "", a_doc_ot.a_str_contacto, txt_contacto.Text)
                txt_cargo.Text = IIf(a_doc_ot.a_str_cargo <> "", a_doc_ot.a_str_cargo, txt_cargo.Text)
                txt_email.Text = IIf(a_doc_ot.a_str_email <> "", a_doc_ot.a_str_email, txt_email.Text)

            Case 4 ' cotización 
                Dim a_doc_cot As New doc_documento_cotizacion(a_doc_doc.a_int_id)

                bus_equipo.ValorSeleccionado = a_doc_cot.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = IIf(Tercero.f_bln_usuarioAsignado(a_doc_cot.a_int_id_tercero_cliente, web.f_int_usuarioActual, a_doc_cot.f_str_getEid), a_doc_cot.a_int_id_tercero_cliente, -1)
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = a_doc_cot.a_int_id_sucursal
                s_bus_equipo(False)


                bus_usuario_asesor.ValorSeleccionado = a_doc_cot.a_int_id_usuario_asesor
                ' The branch is assigned a second time, after s_bus_equipo(False) has run.
                bus_sucursal.ValorSeleccionado = a_doc_cot.a_int_id_sucursal

                txt_documento_cotizacion.Text = a_doc_cot.a_str_documento
                txt_encabezado.Texto = a_doc_cot.a_str_encabezado
                txt_condiciones.Texto = a_doc_cot.a_str_condiciones
                txt_notas.Texto = a_doc_cot.a_str_notas
                txt_rentabilidad.Text = a_doc_cot.a_dbl_rentabilidad
                bus_moneda.ValorSeleccionado = a_doc_cot.a_int_id_moneda

                txt_contacto.Text = IIf(a_doc_cot.a_str_contacto <> "", a_doc_cot.a_str_contacto, txt_contacto.Text)
                txt_cargo.Text = IIf(a_doc_cot.a_str_cargo <> "", a_doc_cot.a_str_cargo, txt_cargo.Text)
                txt_email.Text = IIf(a_doc_cot.a_str_email <> "", a_doc_cot.a_str_email, txt_email.Text)
                txt_telefono.Text = IIf(a_doc_cot.a_str_telefono <> "", a_doc_cot.a_str_telefono, txt_telefono.Text)

                bus_usuarioAsignado.ValorSeleccionado = a_doc_cot.a_int_id_usuario_asignado
                ' Rebinds the assigned-user search after its value is set.
                bus_usuarioAsignado.s_enlazar()

                txt_documento_codigo.Text = a_doc_cot.a_str_documento_codigo

            Case 9 ' alquiler

                Dim a_doc_alq As New doc_documento_alquiler(a_doc_doc.a_int_id)

                ' Limits equipment to items on active detail rows of this rental whose
                ' estadoalquiler is 1 or 2 (Between includes both ends), combined with the branch
                ' filter.
                bus_equipo.a_str_filtros = "id in (select id_equipo from equ_detalleAlquiler where active = 1 and [id_documento.alquiler] = " & a_doc_alq.a_int_id & " and estadoalquiler Between 1 and 2) and " & f_str_filtroSucursal("id_sucursal")

                ' Branches are limited to the rental's client and to the branch filter on "id",
                ' then rebound.
                bus_sucursal.a_str_filtros = " id_tercero = " & a_doc_alq.a_int_id_tercero_cliente & " and " & f_str_filtroSucursal("id")
                bus_sucursal.s_enlazar()

            Case 3 ' requisición 
        End Select

        ' precarga prioridad estimada y esfuerzo 
        If a_dt_prioridadOrigen.Rows.Count > 0 Then
            ' Takes the first column of the first matching row and calls the selection handler
            ' with Nothing arguments to apply its effects.
            bus_prioridadDocumento.ValorSeleccionado = a_dt_prioridadOrigen.Rows(0).Item(0)
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If

        ' Reads the allowed destination subtypes from the document flow for this page's type, the
        ' source subtype and the source state, aliased as id_destino.
        Dim a_dt_stDoc_destino As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" & CType(Page, FormularioDocumento).tipoDocumento & " AND id_subtipoDocumento_origen=" & a_doc_doc.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & a_doc_doc.a_int_id_estadoTipoDocumento, , "id_subtipodocumento_destino as id_destino")
        If a_dt_stDoc_destino.Rows.Count > 0 Then
            ' instrucciones en caso de éxito 
            bus_subtipoDocumento.a_str_filtros = "id in (" & f_str_campoToComas(a_dt_stDoc_destino, "id_destino", ",") & ")"
            ' Precedence is a single allowed row, then the "st" query value, then the saved
            ' preference. The preference is used only when "src" is present and the preference
            ' appears among the allowed destinations.
            If a_dt_stDoc_destino.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = a_dt_stDoc_destino.Rows(0).Item("id_destino")
            ElseIf Request.QueryString.Item("st") <> "" Then
                bus_subtipoDocumento.ValorSeleccionado = Request.QueryString.Item("st")
            ElseIf Request.QueryString.Item("src") <> "" Then
                Dim a_int_st = web.f_str_leerPreferencia(enu_preferencias.ST_PRECARGA.ToString)
                If a_int_st <> "" Then
                    If a_dt_stDoc_destino.Select("id_destino ='" & a_int_st & "'").Length > 0 Then
                        bus_subtipoDocumento.ValorSeleccionado = a_int_st
                    End If
                End If
            End If
        Else
            ' With no flow rows the subtype is fixed at 4.
            bus_subtipoDocumento.ValorSeleccionado = 4
        End If
        ' The subtype handler runs in every branch, even when no value was chosen.
        bus_subtipoDocumento_seleccionar(Nothing, Nothing)

        'precarga fecha limite
        fec_fechaSugerida_fh.FechaSeleccionada = a_doc_doc.a_dat_fechaSugerida_fh
        ' Sets the client again from the base document, replacing what the type-specific case set,
        ' with the same user check.
        bus_tercero_cliente.ValorSeleccionado = IIf(Tercero.f_bln_usuarioAsignado(a_doc_doc.a_int_id_tercero_cliente, web.f_int_usuarioActual, a_doc_doc.f_str_getEid), a_doc_doc.a_int_id_tercero_cliente, -1)
        bus_tercero_proveedor.ValorSeleccionado = a_doc_doc.a_int_id_tercero_proveedor

        ' Selects every contact linked to the source document as one comma-separated value, then
        ' runs the contacts handler.
        busContactos.ValorSeleccionado = f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & CInt(Request.QueryString.Item("src")), , "id_contacto"), "id_contacto", ",")
        busContactos_seleccionar(Nothing, Nothing)

    End Sub

End Class
End Namespace
