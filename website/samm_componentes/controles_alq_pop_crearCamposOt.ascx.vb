' Builds a popup that creates one work order for each selected equipment item of a rental
' document. A pipe-, hash- and percent-delimited parameter string is parsed into ViewState-backed
' properties, and the form is then prepared either for entry or as an empty-selection message. On
' save, each "equipo-sucursal" entry is passed to f_str_crearOT_alquiler_equipo, which fills the
' work order, inserts it, links it to the rental and records its initial state. A per-company
' setting decides which optional assignment fields are shown; it is re-read before saving because
' the clear step empties the inputs it sets.
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Imports System.Data
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports System.Drawing
Imports Newtonsoft.Json
Imports website.Resources
Imports website.samm_web

Namespace samm_componentes
''' <summary>
''' Popup component; its parameters live in ViewState so the save click, handled on a later
''' postback, still sees what s_establecerParametro stored.
''' </summary>
Public Class controles_alq_pop_crearCamposOt
    Inherits Componente


#Region "Propiedades"

    ''' <summary>
    ''' Rental document id, read back with CInt when the rental is loaded on save.
    ''' </summary>
    Public Property a_int_idALQ As String
        Get
            Return ViewState("a_int_idALQ")
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idALQ") = value
        End Set
    End Property

    Public Property a_int_idOT As String
        Get
            Return ViewState("a_int_idOT")
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idOT") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated list of "equipo-sucursal" pairs taken from the part of the parameter before
    ''' the first pipe.
    ''' </summary>
    Public Property a_int_idEquipos As String
        Get
            Return ViewState("a_int_idEquipos")
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idEquipos") = value
        End Set
    End Property

    Public Property a_int_idSucursal As String
        Get
            Return ViewState("a_int_idSucursal")
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idSucursal") = value
        End Set
    End Property

    Public Property a_int_idTipoServicio As String
        Get
            Return ViewState("a_int_idTipoServicio")
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idTipoServicio") = value
        End Set
    End Property
    ''' <summary>
    ''' Number of selected items as text; zero switches the popup to its empty-selection message.
    ''' </summary>
    Public Property a_int_cantidad As String
        Get
            Return ViewState("a_int_cantidad")
        End Get
        Set(ByVal value As String)
            ViewState("a_int_cantidad") = value
        End Set
    End Property

    ''' <summary>
    ''' Subtype id that becomes the created work order's subtype, which also decides its prefix and
    ''' initial state.
    ''' </summary>
    Public Property a_str_subDestino As String
        Get
            Return ViewState("a_str_subDestino")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_subDestino") = value
        End Set
    End Property

#End Region

#Region "Evento"

    ''' <summary>
    ''' Parses a parameter shaped like "equipos|alq#cantidad%subDestino". For "5-3,7-3|12#2%4",
    ''' a_int_idEquipos is "5-3,7-3", a_int_idALQ is 12, a_int_cantidad is "2" and a_str_subDestino
    ''' is "4". Each later part is read only when its delimiter appears anywhere in the string.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str_id As String)
        Me.a_int_idEquipos = p_str_id.Split("|")(0)
        If p_str_id.Contains("|") Then
            Me.a_int_idALQ = CInt(p_str_id.Split("|")(1).Split("/")(0).Split("#")(0).Split("%")(0))
        End If

        If p_str_id.Contains("#") Then
            Me.a_int_cantidad = p_str_id.Split("|")(1).Split("/")(0).Split("#")(1).Split("%")(0)
        End If

        If p_str_id.Contains("%") Then
            Me.a_str_subDestino = p_str_id.Split("|")(1).Split("/")(0).Split("#")(1).Split("%")(1)
        End If
        ' Controls are built only after every parameter is stored, because the initialisation
        ' branches on a_int_cantidad.
        Me.s_inicializarControles()
        
    End Sub

  
#End Region

#Region "Metodos"

    ''' <summary>
    ''' Prepares the popup from a_int_cantidad: with items selected it sets the labels, binds the
    ''' lookups and applies the configured visibility; otherwise it hides every input and shows the
    ''' select-first message.
    ''' </summary>
    Public Sub s_inicializarControles()

        txt_motivoServicio.s_cargarTextosOT()
        ' The string property is compared with a number here, so VB converts it numerically; "1"
        ' takes the singular message and any other non-zero count takes the plural one.
        If a_int_cantidad <> 0 Then
            If a_int_cantidad = 1 Then
                lbl_mensaje.Text = res_etiquetas_doc.crearotdesdeAlq & " " & a_int_cantidad & " " & res_etiquetas_doc.cantidadOt
            Else
                lbl_mensaje.Text = res_etiquetas_doc.crearotsdesdeAlq & " " & a_int_cantidad & " " & res_etiquetas_doc.cantidadOts
            End If

            Me.imbGuardar.Visible = True
            lbl_motivoServicio.Text = res_metadata.doc_documento_ot_motivoservicio
            lbl_id_tipoServicio.Text = res_metadata.doc_documento_ot_id_tiposervicio
            lbl_fechaSugerida_fh.Text = res_metadata.doc_documento_fechasugerida_fh
            lbl_id_usuario_coordinador.Text = res_metadata.doc_documento_ot_id_usuario_coordinador
            lbl_id_departamentoSolicitud.Text = res_metadata.doc_documento_ot_id_departamentosolicitud
            txt_motivoServicio.CssClass = "txt_formulario"


            Me.bus_tipoServicio.s_enlazar()

            ' Limits the coordinator lookup to enabled users whose position is flagged as
            ' coordinator, shown by name and user name.
            Me.bus_usuario_coordinador.a_str_filtros = "id_cargo in (select id from seg_cargo where esCoordinador=1) and habilitado=1"
            Me.bus_usuario_coordinador.a_str_campo = "nombre,usuario"
            Me.bus_usuario_coordinador.s_enlazar()
            Me.bus_departamentoSolicitud.s_enlazar()
            ' Visibility is applied before clearing, so s_limpiarPop then empties the date even
            ' when it has just been hidden and set.
            Me.s_ocultarSeleccionados()
            s_limpiarPop()
        Else
            Me.s_ocultarSeleccionados()
            Me.s_limpiarPop()                        
            Me.fec_fechaSugerida_fh.Visible = False
            Me.lbl_motivoServicio.Visible = False
            Me.lbl_id_tipoServicio.Visible = False
            Me.lbl_fechaSugerida_fh.Visible = False
            Me.lbl_motivoServicio.Visible = False
            Me.txt_motivoServicio.Visible = False
            Me.lbl_id_departamentoSolicitud.Visible = False
            Me.lbl_id_usuario_coordinador.Visible = False
            Me.bus_tipoServicio.Visible = False
            Me.bus_departamentoSolicitud.Visible = False
            Me.bus_usuario_coordinador.Visible = False
            Me.imbGuardar.Visible = False
            Me.lbl_mensaje.Visible = False
            Me.lbl_mensaje_vacio.Visible = True
            Me.lbl_mensaje_vacio.Text = res_metadata.alq_seleccionar

        End If
        
    End Sub

    ''' <summary>
    ''' Empties every input of the popup; for the lookups this goes through their own s_limpiar.
    ''' </summary>
    Public Sub s_limpiarPop()

        txt_motivoServicio.Texto = ""
        bus_tipoServicio.s_limpiar()
        bus_departamentoSolicitud.s_limpiar()
        fec_fechaSugerida_fh.FechaSeleccionada = Nothing
        bus_usuario_coordinador.s_limpiar()

    End Sub

    ''' <summary>
    ''' Reads the "param" module setting for OCULTAR_CAMPOS_DOCUMENTO for the current company and
    ''' turns each optional field on or off according to its comma-separated value. When no setting
    ''' row exists, visibility is left as it was.
    ''' </summary>
    Private Sub s_ocultarSeleccionados()
        Dim v_str_modulo = "param"
        Dim v_str_config As String = Aplicacion.f_str_parametroGeneral(enu_config.OCULTAR_CAMPOS_DOCUMENTO.ToString, v_str_modulo, web.f_str_empresaActual)
        Dim v_dtt_parametroGeneral As DataTable
        v_dtt_parametroGeneral = gen_config.f_dttgen_configes("modulo = '" & v_str_modulo & "' and eid=" & web.f_str_empresaActual & "and config='" & enu_config.OCULTAR_CAMPOS_DOCUMENTO.ToString & "'", "", "valor", web.f_str_empresaActual)
        If v_dtt_parametroGeneral.Rows.Count > 0 Then

            If f_bln_ocultarCampo(v_dtt_parametroGeneral.Rows(0)("valor"), enu_doc_documento_campos_asignacion.id_coordinador) Then

                Me.lbl_id_departamentoSolicitud.Visible = False
                Me.bus_departamentoSolicitud.Visible = False
                ' A hidden, required department that still holds -1 is given 0 so the hidden
                ' control holds a value other than the -1 placeholder.
                If bus_departamentoSolicitud.ValorSeleccionado = -1 And bus_departamentoSolicitud.a_bln_obligatorio = True Then
                    bus_departamentoSolicitud.ValorSeleccionado = 0
                End If

            Else
                Me.lbl_id_departamentoSolicitud.Visible = True
                Me.bus_departamentoSolicitud.Visible = True
            End If

            If f_bln_ocultarCampo(v_dtt_parametroGeneral.Rows(0)("valor"), enu_doc_documento_campos_asignacion.id_departamento_solicitud) Then

                Me.lbl_id_usuario_coordinador.Visible = False
                Me.bus_usuario_coordinador.Visible = False

            Else
                Me.lbl_id_usuario_coordinador.Visible = True
                Me.bus_usuario_coordinador.Visible = True
            End If

            If f_bln_ocultarCampo(v_dtt_parametroGeneral.Rows(0)("valor"), enu_doc_documento_campos_asignacion.fecha_sugerida) Then

                Me.lbl_fechaSugerida_fh.Visible = False
                Me.fec_fechaSugerida_fh.Visible = False
                ' A hidden date still needs a value, so a fixed 1900-01-01 is stored for the save
                ' step to read.
                Me.fec_fechaSugerida_fh.FechaSeleccionada = "01/01/1900"

            Else
                Me.lbl_fechaSugerida_fh.Visible = True
                Me.fec_fechaSugerida_fh.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False when p_str_nombreCampo equals one entry of the comma-separated list and True
    ''' otherwise; comparison is exact, so "a, b" does not match "b" because of the space. An empty
    ''' list yields True for any name.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        Dim v_str_campos As String() = p_str_campo.Split(",")
        For Each v_str_nombre As String In v_str_campos
            If p_str_nombreCampo = v_str_nombre Then
                Return False
            End If
        Next
        Return True
    End Function


#End Region

#Region "Eventos"

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        Dim v_int_numero_OTs As String = ""
        ' Re-applies the configured visibility before reading the inputs, restoring defaults such
        ' as the 1900 date that the clear step emptied.
        s_ocultarSeleccionados()
        ' The rental is loaded once and supplies the client, document text and end date for every
        ' work order in the loop.
        Dim oALQ As New doc_documento_alquiler(CInt(a_int_idALQ), -1)
        Dim oOT As doc_documento_ot = Nothing

        ' One work order object is created here and the same instance is passed on every iteration
        ' of the loop.
        oOT = New doc_documento_ot(web.f_int_usuarioActual)

        Dim v_str_id_equipo As String
        Dim v_str_id_sucursal As String
        Dim v_str_mensaje As String = ""
        ' Entries without a "-" or with an empty equipment part are skipped and create nothing.
        For Each v_str_id As String In a_int_idEquipos.Split(",")
            v_str_id_equipo = v_str_id
            If v_str_id_equipo.Contains("-") Then
                v_str_id_equipo = v_str_id_equipo.Split("-")(0)
                v_str_id_sucursal = v_str_id.Split("-")(1)
                If v_str_id_equipo <> "" Then
                    v_str_mensaje = f_str_crearOT_alquiler_equipo(oOT, oALQ, oALQ.a_dat_fechaFin_ff, txt_motivoServicio.Texto, web.f_str_empresaActual(), web.f_str_licencia(True), v_str_id_equipo, v_str_id_sucursal, True, bus_tipoServicio.ValorSeleccionado, bus_departamentoSolicitud.ValorSeleccionado, fec_fechaSugerida_fh.FechaSeleccionada, bus_usuario_coordinador.ValorSeleccionado, a_str_subDestino)
                    If v_str_mensaje = "" Then
                        Dim o As New doc_documento(oOT.a_int_id, web.f_int_usuarioActual)
                        ' Appends a link line per successful work order, made from the subtype
                        ' prefix and the document number read back from the saved document.
                        v_int_numero_OTs = v_int_numero_OTs & " </br> <a href='" & web.f_str_sitioWeb & "/forms/doc/doc_documento_ot.aspx?id=" & oOT.a_int_id & "'>" & samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "otcreada") & " : " & oOT.a_str_prefijo & "-" & o.a_int_documento_numero & " </a>"
                    End If
                End If
            End If
        Next
        ' The outcome depends on the message left by the loop; an empty message hides the save
        ' button so the same selection is not submitted again.
        If v_str_mensaje = "" Then
            Me.imbGuardar.Visible = False
            lbl_mensaje.Text = res_mensajes.actualizacionSatisfactoria + " " + v_int_numero_OTs
        Else
            lbl_mensaje.Text = v_str_mensaje
        End If
    End Sub

    ''' <summary>
    ''' Fills p_ot from the rental and the equipment, inserts it, then links the new document to the
    ''' rental and records its initial state. Each step runs only when the previous one returned an
    ''' empty message, and the first non-empty message is returned.
    ''' </summary>
    Public Function f_str_crearOT_alquiler_equipo(ByRef p_ot As doc_documento_ot, p_alquiler As doc_documento_alquiler, p_dat_fecha As DateTime, p_str_motivoServicio As String, p_str_eid As String, p_str_uid As String _
    , p_int_equipo As Integer, p_int_sucursalCliente As Integer, p_bol_ejecutarAlquiler As Boolean, p_int_idTiposervicio As Integer, p_int_idDepatamento As Integer, p_dat_fechaSugerida As DateTime, p_int_coordinador As Integer, p_str_subtipoDestino As String) As String
        Dim oALQ_equipo As New equ_equipo(p_int_equipo, CInt(p_str_eid))
        Dim v_str_mensaje As String = ""

        With p_ot
            .a_dat_fecha_fh = Now
            ' Both dates start from p_dat_fecha, the rental end date, before the suggested date is
            ' replaced by p_dat_fechaSugerida further down.
            .a_dat_fechaCompromiso_fh = p_dat_fecha

            .a_dat_fechaSugerida_fh = p_dat_fecha
            .a_int_id_documento = Nothing
            .a_int_id_moneda = 1

            ' Takes the "ALTA" priority of the Cotizacion document type; when none exists the
            ' priority and the deadline are left unset.
            Dim dtt_documento As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento=" & CInt(enu_tipoDocumento.Cotizacion) & " and prioridadDocumento_codigo='" & "ALTA" & "'", "", "id", p_str_eid)
            If dtt_documento.Rows.Count > 0 Then
                .a_int_id_prioridadDocumento = dtt_documento.Rows(0)("id")
                .a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, .a_dat_fecha_fh, New equ_equipo(-1))
            End If
            .a_int_id_subtipoDocumento = p_str_subtipoDestino
            ' With p_bol_ejecutarAlquiler the client comes from the rental and the branch from the
            ' caller; otherwise both come from the equipment record.
            If p_bol_ejecutarAlquiler Then
                .a_int_id_tercero_cliente = p_alquiler.a_int_id_tercero_cliente
                .a_int_id_sucursal = p_int_sucursalCliente
            Else
                .a_int_id_sucursal = oALQ_equipo.a_int_id_sucursal
                .a_int_id_tercero_cliente = oALQ_equipo.a_int_id_tercero
            End If
            .a_str_motivoServicio = p_str_motivoServicio
            .a_dat_fechaSugerida_fh = p_dat_fechaSugerida
            ' -1 from an empty lookup is stored as 0, and the coordinator below gets the same
            ' mapping.
            If p_int_idDepatamento = -1 Then
                .a_int_id_departamentoSolicitud = 0
            Else
                .a_int_id_departamentoSolicitud = p_int_idDepatamento
            End If
            If p_int_coordinador = -1 Then
                p_int_coordinador = 0
            End If

            .a_int_id_usuario_coordinador = p_int_coordinador
            .a_int_id_tipoServicio = p_int_idTiposervicio

            .a_str_documento = p_alquiler.a_str_documento_alquiler
            ' Prefix and initial state depend on the subtype, so they are looked up only after it
            ' is assigned from p_str_subtipoDestino.
            .a_str_prefijo = New doc_subtipoDocumento(p_ot.a_int_id_subtipoDocumento, -1).a_str_prefijo
            .a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(.a_int_id_subtipoDocumento, p_str_eid)
            .a_int_id_equipo = p_int_equipo
            .a_str_contacto = oALQ_equipo.a_str_nombreContacto
            .a_str_telefono = oALQ_equipo.a_str_telefonoContacto
            .a_str_direccionUbicacion = oALQ_equipo.a_str_ubicacion
            .a_str_motivoServicio = p_str_motivoServicio
            .a_int_id_zona = oALQ_equipo.a_int_id_zona

        End With


        v_str_mensaje = p_ot.f_strInsertar(p_str_uid, p_str_eid, Nothing)
        If v_str_mensaje = "" Then
            Dim o As New doc_documento(p_ot.a_int_id, web.f_int_usuarioActual)
            ' Links the new work order to the rental through a separate update of its base
            ' document record.
            o.a_int_id_documento = p_alquiler.a_int_id
            v_str_mensaje = o.f_strActualizar(Nothing)

            If v_str_mensaje = "" Then
                ' A state history row is written with the initial state chosen for the work order.
                Dim oEstado As New doc_documento_estadoTipoDocumento(web.f_int_usuarioActual)
                With oEstado
                    .a_int_id_documento = p_ot.a_int_id
                    .a_int_id_estadoTipoDocumento = p_ot.a_int_id_estadoTipoDocumento
                End With
                v_str_mensaje = oEstado.f_strInsertar(p_str_uid, p_str_eid, Nothing)
            End If

        End If

        Return v_str_mensaje
    End Function

#End Region
End Class
End Namespace
