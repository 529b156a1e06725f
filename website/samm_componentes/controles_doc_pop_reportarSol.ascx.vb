' Drives a popup for reporting work on a SOL document (doc_documento_solicitud). The host passes
' the record id through s_establecerParametro, which loads the document and calls s_cargarPagina
' to fill labels and set SQL filters on the bus_* search controls. The rdl_ot radio list picks one
' of three modes (values 1, 2, 3). The mode, together with the chosen OT, service type and
' checklist, decides which rows are shown, which activities are listed and which checklist
' attributes fill grd_datos. Equipment id, the checklist table and messages live in ViewState,
' while m_obj_SOL is rebuilt on each request. The accept button runs s_aceptar, which shows
' results, may offer a signing link, and raises OnAceptar to the host.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samm_logica
Imports capadatos.samm_datos
Imports reportes.samm_logica
Imports website.samm_web
Imports website.samm_controles
Imports website.Resources

Namespace samm_componentes
Partial Class controles_doc_pop_reportarSol
    Inherits Componente


#Region "PROPIEDADES"
    ''' <summary>
    ''' Entry point used by the host: the string parameter is the SOL record id. The base
    ''' implementation runs first, then the id is stored. The document is reloaded only when none is
    ''' cached or the cached one has a different id. Finally the whole form is rebuilt, so every
    ''' call resets labels, selections and filters.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CType throws InvalidCastException if the parameter is not numeric text; an empty string
        ' also fails here.
        a_int_idRegistro = CType(p_str, Integer)
        ' The cast to the base doc_documento is what exposes a_int_id for comparison with the
        ' requested id.
        If (m_obj_SOL Is Nothing OrElse CType(m_obj_SOL, doc_documento).a_int_id <> a_int_idRegistro) Then
            m_obj_SOL = New doc_documento_solicitud(a_int_idRegistro, web.f_int_usuarioActual)
        End If
        s_cargarPagina()

    End Sub

    ''' <summary>
    ''' Equipment of the loaded SOL, copied here in s_cargarPagina so postbacks can use it without
    ''' reloading the document; CType(Nothing, Integer) gives 0 before it is ever set.
    ''' </summary>
    Private Property m_int_idEquipo() As Integer
        Get
            Return CType(ViewState("m_int_idEquipo"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Read only in s_aceptar. A value of 1 makes the success path raise OnAceptar at once; any
    ''' nonzero value shows the warning text when the signing link is offered. It is 0 when absent
    ''' from ViewState.
    ''' </summary>
    Private Property m_int_controlTiempo() As Integer
        Get
            Return CType(ViewState("m_int_controlTiempo"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_controlTiempo") = value
        End Set
    End Property
    ''' <summary>
    ''' Warning text shown by s_aceptar in lbl_mensajeAdvertencia. When it is Nothing, s_aceptar
    ''' raises OnAceptar and clears the success texts.
    ''' </summary>
    Private Property m_str_MensajeError() As String
        Get
            Return CType(ViewState("m_str_MensajeError"), String)
        End Get
        Set(ByVal value As String)
            ViewState("m_str_MensajeError") = value
        End Set
    End Property
    ''' <summary>
    ''' Plain field, not kept in ViewState, so it is empty at the start of each request until
    ''' Page_Load or s_establecerParametro rebuilds it from a_int_idRegistro.
    ''' </summary>
    Private m_obj_SOL As doc_documento_solicitud
    ''' <summary>
    ''' Checklist attribute rows bound to grd_datos. The table is kept in ViewState so grid rebinds
    ''' (s_cargarchequeo, s_ver) and RowDataBound can use it on later postbacks. It has the columns
    ''' id, id_atributo, id_opcionatributo, valor and ver, among others.
    ''' </summary>
    Private Property m_dtt_atricheck() As DataTable
        Get
            Return DirectCast(ViewState("m_dtt_atricheck"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("m_dtt_atricheck") = value
        End Set
    End Property

#End Region

#Region "METODOS"
    ''' <summary>
    ''' Rebuilds the form for the current record. It does nothing when a_int_idRegistro is 0 or
    ''' negative. Order matters: bus_ots is bound before s_filtrarActividades and
    ''' s_controlesChecklist, because both read its selected value.
    ''' </summary>
    Private Sub s_cargarPagina()
        lbl_mensaje.Text = ""
        lbl_mensaje_exito.Text = ""
        If (a_int_idRegistro > 0) Then
            ' Title is the resource text plus prefix and number joined by a hyphen; prefix "P" and
            ' number 15 give "... P-15".
            lbl_reporte.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_reportetecnico") & " " & m_obj_SOL.a_str_prefijo & "-" & m_obj_SOL.a_int_documento_numero
            lbl_inicio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaInicioProgramacion")
            lbl_trabajos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_trabajos")
            lbl_documento_ot.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot")
            lbl_subtipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_subtipodocumento")
            lbl_servicio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_tiposervicio")
            lbl_actividades.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actividades")
            lbl_prueba.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_pruebachecklist_pruebachecklist")
            lbl_estadocer.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_estadotipodocumento")
            lbl_estadosSol.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_estadotipodocumento")
            lbl_cierre.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ffin")
            lbl_actividad.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "reportaractividad")
            ' The three mode options are added only when the list is empty, because ViewState
            ' keeps them across postbacks and adding again would duplicate them. Index 2 selects
            ' value 3 (resource key sinots) as the default.
            If rdl_ot.Items.Count = 0 Then
                rdl_ot.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "crearots"), 1))
                rdl_ot.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "verots"), 2))
                rdl_ot.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "sinots"), 3))
                rdl_ot.SelectedIndex = 2
            End If
            ' All optional rows start hidden, which matches the default mode 3;
            ' rdl_ot_SelectedIndexChanged shows the rows each mode needs.
            tr_subtipoOt.Visible = False
            tr_tipoServicio.Visible = False
            tr_Ots.Visible = False
            tr_checklist.Visible = False
            tr_estadocer.Visible = False
            fec_fechaFin.FechaSeleccionada = Date.Now()
            ' The user's stored subtype preference is applied only when it is numeric, so an empty
            ' or text preference leaves the search unselected.
            Dim str_preferencia As String = web.f_str_leerPreferencia(samm_logica.enu_preferencias.doc_subtipoDocumento.ToString())
            'controles
            If samm_logica.Miscelanea.EsNumero(str_preferencia) Then
                bus_subtipoOt.ValorSeleccionado = CType(str_preferencia, Integer)
            End If


            ' When the SOL has no equipment, OTs are limited to those tied to this document;
            ' otherwise they are limited to OTs of the same equipment.
            If (m_obj_SOL.a_int_id_equipo = 0) Then
                bus_ots.a_str_filtros = "doc_documento_ot_id_documento=" & CType(m_obj_SOL, doc_documento).a_int_id
            Else
                bus_ots.a_str_filtros = "id_equipo=" & m_obj_SOL.a_int_id_equipo
            End If
            m_int_idEquipo = m_obj_SOL.a_int_id_equipo
            ' Also excludes OTs whose current state, for tipodocumento 2, has the code CER or CAN.
            bus_ots.a_str_filtroTemporal = " doc_documento_ot_id_estadotipodocumento not in (select id from doc_estadotipodocumento where active=1 and  id_tipodocumento in (2) and estadotipodocumento_codigo  in ('CER','CAN') )"
            bus_ots.s_enlazar()

            ' Active flows whose origin is the SOL's subtype. With none, mode 2 is forced and the
            ' list is locked, so the user cannot pick another mode.
            Dim dtt_flujos As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active=1 and id_subtipoDocumento_origen in (" & CType(m_obj_SOL, doc_documento).a_int_id_subtipoDocumento & ")", "", "", web.f_str_empresaActual())

            If dtt_flujos.Rows.Count = 0 Then
                rdl_ot.SelectedValue = "2"
                rdl_ot.Enabled = False
            End If

            ' Only subtypes that an active flow from the SOL's subtype can reach, and only those
            ' of tipodocumento 2, are offered.
            bus_subtipoOt.a_str_filtros = "id in (select id_subtipodocumento_destino from doc_flujodocumento where active=1 and id_subtipodocumento_origen in (" & CType(m_obj_SOL, doc_documento).a_int_id_subtipoDocumento & ")) AND id_tipodocumento=" & 2
            bus_subtipoOt.s_enlazar()
            bus_tipoServicio.s_enlazar()
            bti_aceptar.Enabled = True
            s_filtrarActividades()
            s_controlesChecklist()
            Dim obj_usuarioActual As New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
            ' The config value 'estadosReportarAtencionObligatorios' is read as a comma list of
            ' state ids and pasted into an "id in (...)" clause. Only the first row is used. If
            ' the SOL's current subtype and state pair appears among those ids, the state label is
            ' styled as mandatory.
            Dim dtt_estadosObligatorios As DataTable = gen_config.f_dttgen_configes("config='estadosReportarAtencionObligatorios'", "", "valor", web.f_str_empresaActual())
            Dim estados As String
            If dtt_estadosObligatorios.Rows.Count > 0 Then
                estados = dtt_estadosObligatorios.Rows(0).Item("valor").ToString
                If Not String.IsNullOrEmpty(estados) Then
                    Dim filtro As String = "and id in (" + estados + ")"
                    If doc_estadoTipoDocumento_subtipoDocumento.f_dttdoc_estadoTipoDocumento_subtipoDocumentos("id_subtipoDocumento =" & CType(m_obj_SOL, doc_documento).a_int_id_subtipoDocumento & " and id_estadoTipoDocumento=" & CType(m_obj_SOL, doc_documento).a_int_id_estadoTipoDocumento & filtro, "", "id", web.f_str_empresaActual()).Rows.Count > 0 Then
                        lbl_estadosSol.CssClass = "lblobligatorio"
                    End If
                End If
            End If
            ' OT states are limited to the state ids (column id_estado) allowed for the current
            ' user's profile on tipodocumento 2; f_str_campoToComas joins them into the id list.
            bus_estadosOT.a_str_filtros = "id  in (" + samcore.Miscelanea.f_str_campoToComas(doc_estadoTipoDocumento_perfil.f_dttdoc_estadoTipoDocumento_perfiles("active=1 and doc_estadoTipoDocumento_id_tipoDocumento=" & 2 & " and id_perfil=" & obj_usuarioActual.a_int_id_perfil, "", "id,id_estadoTipoDocumento as id_estado", web.f_str_empresaActual("doc_estadoTipoDocumento_perfil")), "id_estado") + ") And id_tipodocumento = " & 2
            bus_estadosOT.s_enlazar()
            bus_actividad.a_bol_ocultarBtn = True
            bus_actividad.s_enlazar()

            ' se obtiene un listado de estados actual para mostrar en la busqueda avanzada de estadosSOL
            Dim str_listadoEstadosActual As String = samcore.Miscelanea.f_str_campoToComas(Documento.f_dtt_estadosDocumentoActual(a_int_idRegistro, web.f_int_usuarioActual, web.f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"), web.f_str_rolActual), "id")
            ' Both branches end in " and " so the CAN exclusion can follow. With no allowed
            ' states, "1 <> 1" makes the filter match no rows, leaving the search empty rather
            ' than unfiltered.
            If Not String.IsNullOrWhiteSpace(str_listadoEstadosActual) Then
                str_listadoEstadosActual = String.Format(" id in ({0}) and ", str_listadoEstadosActual)
            Else : str_listadoEstadosActual = " 1 <> 1 and "
            End If
            bus_estadosSOL.a_str_filtros = str_listadoEstadosActual & " estadotipodocumento not in('CAN')  "
            bus_estadosSOL.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Sets the checklist search filter from the current OT and equipment, then rebinds. With an OT
    ''' selected, it offers checklists linked to that OT or to the equipment's catalog. With only
    ''' equipment, it offers the catalog ones. With neither, it offers every active checklist and
    ''' hides the grid. If a checklist is still selected after binding, the grid is reloaded for it.
    ''' </summary>
    Private Sub s_controlesChecklist()
        ' The inner dropdown of the search control; it may be Nothing, which the later test allows
        ' for.
        Dim m_dropListado As DropDownList = DirectCast(bus_checklist.FindControl("drpListado"), DropDownList)
        If bus_ots.ValorSeleccionado > 0 Then
            ' The equipment is loaded from m_int_idEquipo only to get its catalog id for the
            ' subquery.
            bus_checklist.a_str_filtroTemporal = "(id  in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & bus_ots.ValorSeleccionado & ") or id in (select id_pruebachecklist from [cat_catalogo.equipo_pruebachecklist] where  active=1 and [id_catalogo.equipo]in (" & New equ_equipo(m_int_idEquipo, web.f_int_usuarioActual).a_int_id_catalogo_equipo & ")) )and active=1"
        ElseIf m_int_idEquipo > 0 Then
            bus_checklist.a_str_filtroTemporal = "id in (select id_pruebachecklist from [cat_catalogo.equipo_pruebachecklist] where  active=1 and [id_catalogo.equipo]in (" & New equ_equipo(m_int_idEquipo, web.f_int_usuarioActual).a_int_id_catalogo_equipo & "))"
        Else
            bus_checklist.a_str_filtroTemporal = "active =  1"
            grd_datos.Visible = False
        End If
        bus_checklist.a_bol_ocultarBtnBusqAvan = True
        bus_checklist.s_enlazar()

        ' With exactly two entries in the dropdown, the second one is selected and its attributes
        ' are loaded. In any other case the selection is reset to 0 and the grid is loaded with no
        ' checklist.
        If bus_checklist.ValorSeleccionado > 0 Then
            If (m_dropListado IsNot Nothing AndAlso m_dropListado.Items.Count = 2) Then

                m_dropListado.ClearSelection()
                m_dropListado.Items(1).Selected = True
                s_seleccionarListdeGrilla(CType(m_dropListado.Items(1).Value, Integer))
            Else
                bus_checklist.ValorSeleccionado = 0
                s_seleccionarListdeGrilla(0)
                grd_datos.Visible = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds an SQL filter for catalog activities and binds the result to chb_actividades. Mode 1
    ''' with a service type uses that type's tempario activities. Other modes with an OT selected
    ''' use the OT's items plus the tempario of the OT's service type. Mode 3 without an OT uses the
    ''' first seven activity ids of the view. In every case, activities of the current user's cargo
    ''' are OR-ed in.
    ''' </summary>
    Private Sub s_filtrarActividades()
        'caso 1 una ot es seleccionada o caso 2 se crean ots de una solicitud
        Dim str_filtroActividades As String = ""
        Dim dtt_actividades As DataTable = Nothing
        If rdl_ot.SelectedValue <> "1" And bus_ots.ValorSeleccionado > 0 Then
            str_filtroActividades = "id in (select id_catalogo from view_doc_itemdocumento where id_documento=" & bus_ots.ValorSeleccionado & ")"
            ' The OT is loaded with user id -1 only to read its service type.
            str_filtroActividades &= "or id in(select id_catalogo from cat_detalleTempario,[cat_catalogo.tempario] where cat_detalleTempario.[id_catalogo.tempario]=[cat_catalogo.tempario].id and [cat_catalogo.tempario].id_tiposervicio=" & New doc_documento_ot(bus_ots.ValorSeleccionado, -1).a_int_id_tipoServicio & ")"
        ElseIf rdl_ot.SelectedValue = "1" And bus_tipoServicio.ValorSeleccionado > 0 Then
            str_filtroActividades = "id in(select id_catalogo from cat_detalleTempario,[cat_catalogo.tempario] where cat_detalleTempario.[id_catalogo.tempario]=[cat_catalogo.tempario].id and [cat_catalogo.tempario].id_tiposervicio=" & bus_tipoServicio.ValorSeleccionado & ")"
        ElseIf rdl_ot.SelectedValue = "3" Then
            str_filtroActividades = "id in (select top 7 id from [view_cat_catalogo_actividad] order by id)"
        End If

        ' IIf joins the clauses: an empty filter becomes just the cargo clause, while a filter "A"
        ' becomes "A or id in (...cargo...)". All parts are OR-ed together, so any match
        ' qualifies.
        str_filtroActividades = IIf(str_filtroActividades = "", "", str_filtroActividades & " or ") & " id in (select [id_catalogo.actividad] from view_seg_cargo_actividad inner join view_seg_usuario on view_seg_cargo_actividad.id_cargo=view_seg_usuario.id_cargo where view_seg_usuario.id=" & web.f_int_usuarioActual & " )"
        ' Ordered by activity name, fetching only id and name, from the SOL's own eid.
        dtt_actividades = cat_catalogo_actividad.f_dttcat_catalogo_actividades(str_filtroActividades, "[catalogo.actividad]", "id,[catalogo.actividad]", m_obj_SOL.f_str_getEid)
        ' When nothing matches, the first seven activities by table order are shown, so the list
        ' is never empty if the catalog has rows.
        If (dtt_actividades.Rows.Count = 0) Then
            str_filtroActividades = "id in (select top 7 id from [cat_catalogo.actividad])"
            dtt_actividades = cat_catalogo_actividad.f_dttcat_catalogo_actividades(str_filtroActividades, "[catalogo.actividad]", "id,[catalogo.actividad]", m_obj_SOL.f_str_getEid)
        End If

        With chb_actividades
            .DataSource = dtt_actividades
            ' The column name contains a dot, matching the bracketed [catalogo.actividad] selected
            ' above.
            .DataTextField = "catalogo.actividad"
            .DataValueField = "id"
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Runs the report through s_reportarAtencion, then decides what to show. The OT id is read
    ''' after that call, and a positive value leads to offering the signing link. On success without
    ''' a link, the form is cleared and OnAceptar is raised, either directly or once no warning
    ''' remains. With a link, the form stays filled and OnAceptar is not raised here.
    ''' </summary>
    Private Sub s_aceptar()
        Dim m_int_ot As Integer = 0
        s_reportarAtencion(m_int_ot)
        lnk_firmar.Visible = False
        lbl_firmar.Visible = False
        ' Continues only when no message was produced or the message contains "ok" in any letter
        ' case.
        If lbl_mensaje.Text = "" Or lbl_mensaje.Text.ToLower.Contains("ok") Then

            If m_int_ot > 0 Then 'el reporteTecnico
                ' se verifica que el reporte exista 
                Dim m_int_idReporte As Integer = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/pri_ot", web.f_str_empresaActual("rep_reporte"))
                If m_int_idReporte > 0 Then
                    lnk_firmar.Visible = True
                    lbl_firmar.Visible = True
                    ' Opens rep_indicador in a new window for the OT, passing the report id as r
                    ' and acep=1.
                    lnk_firmar.NavigateUrl = "~/forms/ort/rep_indicador.aspx?t=doc_documento_ot&key=f&r=" & m_int_idReporte & "&id=" & m_int_ot & " &acep=1"
                    lnk_firmar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "firmaReporte")
                    lbl_firmar.Visible = False
                    lnk_firmar.Target = "_blank"
                End If
            End If

            ' The link's visibility is the switch between the two outcomes: no link means the form
            ' is cleared and the host is notified.
            If Not lnk_firmar.Visible Then
                s_limpiar()

                ' Unless the control-time flag is 1, success and warning texts are shown and
                ' accept is disabled. The host is notified only if there is no warning, or if the
                ' message contains "ok".
                If (Not m_int_controlTiempo = 1) Then
                    lbl_mensaje.Visible = False
                    lbl_mensaje_exito.Visible = True
                    lbl_mensajeAdvertencia.Visible = True
                    lbl_mensajeAdvertencia.Text = m_str_MensajeError
                    lbl_mensaje_exito.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "procesoExitoso")
                    bti_aceptar.Enabled = False
                    If m_str_MensajeError = Nothing Or lbl_mensaje.Text.ToLower.Contains("ok") Then
                        ' The "cambioEstado" command carrying the record id lets the host react to
                        ' the state change.
                        MyBase.OnAceptar(Me, New CommandEventArgs("cambioEstado", a_int_idRegistro))
                        lbl_mensajeAdvertencia.Text = ""
                        lbl_mensaje_exito.Text = ""
                    End If
                Else
                    MyBase.OnAceptar(Me, New CommandEventArgs("cambioEstado", a_int_idRegistro))
                End If
            Else
                ' A signing link is pending: the warning shows only for a nonzero control-time
                ' flag, and the update message replaces the generic success text.
                If (m_int_controlTiempo <> 0) Then
                    lbl_mensajeAdvertencia.Visible = True
                    lbl_mensajeAdvertencia.Text = m_str_MensajeError
                End If
                lbl_mensaje.Visible = False
                lbl_mensaje_exito.Visible = True
                lbl_mensaje_exito.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                bti_aceptar.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Summarises a technical report's active schedule rows as "documents|works|earliest
    ''' start|total duration". Only the document list uses the ot&gt;0 filter; works come from the
    ''' first row, and min and sum run over all rows. Example: rows of 2 and 3 hours with OTs A-1
    ''' and A-2 give "A-1,A-2|works|first start|5". At least one row is expected, since Rows(0) is
    ''' read.
    ''' </summary>
    Private Function f_str_detalleReporteTecnico(ByVal p_int_id As Integer) As String
        Dim dtt_programaciones As DataTable = ort_programacion.f_dttort_programaciones("active=1 and id_reportetecnico=" & p_int_id, "desde_fh asc ", "ort_reportetecnico_trabajos as trabajos,[id_documento.ot] as ot,doc_documento_ot_prefijo+'-'+cast(doc_documento_ot_documento_numero as varchar(50)) as documento , desde_fh as inicio,  duracion", "")
        dtt_programaciones.DefaultView.RowFilter = "ot>0"
        Return samm_logica.Miscelanea.f_str_campoToComas(dtt_programaciones.DefaultView.ToTable(), "documento", ",") & "|" & dtt_programaciones.Rows(0).Item("trabajos") & "|" & dtt_programaciones.Compute("min(inicio)", "1=1") & "|" & dtt_programaciones.Compute("sum(duracion)", "1=1")
    End Function

    ''' <summary>
    ''' Resets the inputs after a successful report. Dates go to DateTime.MinValue and each search
    ''' has its value zeroed before its own s_limpiar runs. The checklist grid is hidden.
    ''' </summary>
    Private Sub s_limpiar()
        fec_fechaFin.FechaSeleccionada = DateTime.MinValue
        fec_inicio.FechaSeleccionada = DateTime.MinValue
        bus_ots.ValorSeleccionado = 0
        bus_subtipoOt.ValorSeleccionado = 0
        bus_tipoServicio.ValorSeleccionado = 0
        bus_checklist.ValorSeleccionado = 0
        bus_ots.s_limpiar()
        bus_subtipoOt.s_limpiar()
        bus_tipoServicio.s_limpiar()
        bus_checklist.s_limpiar()
        txt_trabajos.Texto = ""
        grd_datos.Visible = False
    End Sub

    ''' <summary>
    ''' OT.f_str_permitirCierreOT returns pipe-separated message keys; they are turned into HTML
    ''' lines of resource text, and an empty result means closing raised no messages.
    ''' </summary>
    Private Function f_str_mensajesValidacionesCierreOT(p_obj_ot As doc_documento_ot) As String
        Dim m_str_mensaje As String = ""
        m_str_mensaje = OT.f_str_permitirCierreOT(p_obj_ot, web.f_str_empresaActual("cat_catalogo.equipo"), web.f_str_empresaActual("doc_flujoDocumento"), web.f_str_empresaActual("doc_documento"), True)
        m_str_mensaje = f_str_pasarATextoRecurso(m_str_mensaje)
        Return m_str_mensaje
    End Function

    ''' <summary>
    ''' Splits on "|", skips empty pieces, and appends each key's res_mensajes text plus
    ''' "&lt;br/&gt;". Example: "a||b" gives text(a)&lt;br/&gt;text(b)&lt;br/&gt;, and "" gives "".
    ''' </summary>
    Private Function f_str_pasarATextoRecurso(p_str_texto As String) As String
        Dim m_str_mensaje As String = ""
        Dim str_MensajesSep() As String = p_str_texto.Split("|")
        For Each str_mensaje In str_MensajesSep
            If str_mensaje <> "" Then
                m_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_mensajes", str_mensaje) & "<br/>"
            End If
        Next
        Return m_str_mensaje
    End Function
    ''' <summary>
    ''' Fills a dropdown with the attribute's options in "orden" order, then inserts the select
    ''' prompt at the top with value "0". That lets RowDataBound select "0" for rows without a
    ''' stored option.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList)
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_drp.DataTextField = "opcionatributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(res_controles.seleccioneLista, "0"))
    End Sub
    ''' <summary>
    ''' Checkbox variant: same options and order, but with no prompt entry, since no choice is
    ''' simply no box checked.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataBind()
    End Sub
    ''' <summary>
    ''' Loads the attribute rows for a checklist into m_dtt_atricheck and binds the grid. With an OT
    ''' selected, values come from the SOL's equipment, plus the OT itself only in mode 2. Without
    ''' an OT, the grid shows only for a chosen checklist or mode 2, using a blank template with no
    ''' stored values.
    ''' </summary>
    Private Sub s_seleccionarListdeGrilla(ByVal p_int_cheklist As Integer)
        If bus_ots.ValorSeleccionado > 0 Then
            grd_datos.Visible = True

            ' The IIf test is a bitwise And of the OT id with a Boolean: for OT 37 in mode "2", 37
            ' And -1 = 37, so 37 is passed; in mode "1", 37 And 0 = 0, so 0 is passed.
            m_dtt_atricheck = Equipo.f_dtt_variablesChecklist(m_obj_SOL.a_int_id_equipo, IIf(bus_ots.ValorSeleccionado And rdl_ot.SelectedValue = "2", bus_ots.ValorSeleccionado, 0), web.f_str_empresaActual("cat_atributo"), p_int_cheklist, True)
            ' Adds the "ver" column the first time, marking every row as shown; s_ver later
            ' toggles it per attribute.
            If Not m_dtt_atricheck.Columns.Contains("ver") Then
                m_dtt_atricheck.Columns.Add("ver")
                For Each row As DataRow In m_dtt_atricheck.Rows
                    'sin filtro...
                    row.Item("ver") = True
                Next
            End If
            Dim dvw_check As New DataView(m_dtt_atricheck)
            dvw_check.RowFilter = "valor = ''"
            s_cargarchequeo()

        Else
            grd_datos.Visible = False
            If p_int_cheklist > 0 Or rdl_ot.SelectedValue = "2" Then
                grd_datos.Visible = True
                ' Equipment and OT 0 give the checklist's attribute list without stored data; the
                ' loop below blanks option and value so no earlier answer shows.
                m_dtt_atricheck = Equipo.f_dtt_variablesChecklist(0, 0, web.f_str_empresaActual("cat_atributo"), p_int_cheklist, True)
                For Each row As DataRow In m_dtt_atricheck.Rows
                    If row.Item("id_atributo") IsNot Nothing Then
                        row.Item("id_opcionatributo") = 0
                    End If
                    row.Item("valor") = ""

                Next
                s_cargarchequeo()
            Else
                grd_datos.Visible = False
            End If

        End If

    End Sub
    ''' <summary>
    ''' Rebinds grd_datos from the ViewState table; each data row then passes through
    ''' grd_datos_RowDataBound.
    ''' </summary>
    Private Sub s_cargarchequeo()

        grd_datos.DataSource = m_dtt_atricheck
        grd_datos.DataBind()
    End Sub
    ''' <summary>
    ''' Checks the start date and the span in hours up to the end date; start 08:00 and end 10:30
    ''' give 2.5. A non-empty result is a res_etiquetas_ort key and is returned as text, while ""
    ''' means the dates passed.
    ''' </summary>
    Public Function f_str_validarFecha() As String
        Dim str_listo As String = samm_logica.Reporte.f_str_validarFecha(fec_inicio.FechaSeleccionada, (fec_fechaFin.FechaSeleccionada - fec_inicio.FechaSeleccionada).TotalHours)
        Return IIf(str_listo <> "", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", str_listo), "")
    End Function

    ''' <summary>
    ''' Existing equipment-attribute rows (id, id_opcionatributo) for one OT, equipment and
    ''' checklist. It is loaded on first use in f_str_guardarDato and reused for the rest of the
    ''' request, because it is not kept in ViewState.
    ''' </summary>
    Private m_dtt_atributosEquipo As DataTable

    ''' <summary>
    ''' Syncs a multi-choice attribute with stored rows, matching rows by option id in
    ''' m_dtt_atributosEquipo. A checked option without a row is inserted; a checked option with a
    ''' row gets its date updated. An unchecked option with a row is deactivated after the loop,
    ''' once all inserts and updates are done. All results are appended to lbl_mensaje.
    ''' </summary>
    Private Sub s_guardarMultipleSeleccion(ByVal p_chb As CheckBoxList, ByVal p_int_idAtributo As Integer, _
                                           ByVal p_dat_fechaTomaDato As Date, ByVal p_int_check As Integer, ByVal p_int_ot As Integer)

        Dim m_obj_equipoAtributo As equ_equipoAtributo
        Dim m_arl_enfermedad_desactivar As New ArrayList
        Dim m_dv_busca As New DataView(m_dtt_atributosEquipo)

        For Each itm_item As ListItem In p_chb.Items
            m_dv_busca.RowFilter = "id_opcionatributo=" & itm_item.Value
            If itm_item.Selected Then
                If m_dv_busca.Count = 0 Then
                    ' Id 0 builds a new record, which is filled with attribute, equipment, option,
                    ' date, OT and checklist before insert.
                    m_obj_equipoAtributo = New equ_equipoAtributo(0, web.f_int_usuarioActual)
                    m_obj_equipoAtributo.a_int_id_atributo = p_int_idAtributo
                    m_obj_equipoAtributo.a_int_id_equipo = m_int_idEquipo
                    m_obj_equipoAtributo.a_int_id_opcionAtributo = CType(itm_item.Value, Integer)
                    m_obj_equipoAtributo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    m_obj_equipoAtributo.a_int_id_documento_ot = p_int_ot
                    m_obj_equipoAtributo.a_int_id_pruebaCheckList = p_int_check
                    lbl_mensaje.Text &= m_obj_equipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                Else
                    ' For an existing option only the date of the data is refreshed; the other
                    ' fields keep their stored values.
                    m_obj_equipoAtributo = New equ_equipoAtributo(CType(m_dv_busca(0)("id"), Integer), web.f_int_usuarioActual)
                    m_obj_equipoAtributo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    lbl_mensaje.Text &= m_obj_equipoAtributo.f_strActualizar(Nothing)
                End If
            Else
                'desactivar
                If m_dv_busca.Count > 0 Then
                    m_arl_enfermedad_desactivar.Add(m_dv_busca(0)("id"))
                End If
            End If
        Next
        For Each m_int_idEquipoAtr As Integer In m_arl_enfermedad_desactivar
            m_obj_equipoAtributo = New equ_equipoAtributo(m_int_idEquipoAtr, web.f_int_usuarioActual)
            m_obj_equipoAtributo.a_bol_active = False
            lbl_mensaje.Text &= m_obj_equipoAtributo.f_strActivar(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Saves one grid row as an equipment attribute and returns the save message. Heading rows have
    ''' an empty attribute id and are skipped. The hidden lblID box holds the stored record id: with
    ''' one the record is loaded, without one a new record is made. The value is read from whichever
    ''' editor RowDataBound made visible. Multi-choice rows are saved through
    ''' s_guardarMultipleSeleccion and return "".
    ''' </summary>
    Public Function f_str_guardarDato(ByVal p_fila As GridViewRow, ByVal p_int_check As Integer, ByVal p_int_ot As Integer) As String
        Dim m_obj_equipoAtributo As equ_equipoAtributo
        Dim m_str_texto As TextBox = CType(p_fila.FindControl("txtValor"), TextBox)
        Dim m_drp_listado As DropDownList = CType(p_fila.FindControl("drpValor"), DropDownList)
        Dim m_chb_listados As CheckBoxList = CType(p_fila.FindControl("chbValores"), CheckBoxList)
        Dim m_txt_ValorNumerio As TextBox = CType(p_fila.FindControl("txtValorNumerico"), TextBox)
        Dim m_td_seccion As HtmlTableCell = CType(p_fila.FindControl("tdSeccion"), HtmlTableCell)
        Dim m_lbl_idAtributo As Label = CType(p_fila.FindControl("lblIdAtributo"), Label)
        Dim m_fec_fecha As controles_general_fechaAvanzada = CType(p_fila.FindControl("fecValor"), controles_general_fechaAvanzada)
        Dim m_str_mensaje As String = ""

        If m_lbl_idAtributo.Text <> "" Then
            ' lblID is looked up as a TextBox, matching how RowDataBound writes the record id into
            ' it.
            If CType(p_fila.FindControl("lblID"), TextBox).Text <> "" Then
                m_obj_equipoAtributo = New equ_equipoAtributo(CType(CType(p_fila.FindControl("lblID"), TextBox).Text, Integer), web.f_int_usuarioActual)
            Else
                m_obj_equipoAtributo = New equ_equipoAtributo(web.f_int_usuarioActual)
            End If
            m_obj_equipoAtributo.a_int_id_atributo = CType(m_lbl_idAtributo.Text, Integer)
            m_obj_equipoAtributo.a_int_id_equipo = m_int_idEquipo
            m_obj_equipoAtributo.a_int_id_documento_ot = p_int_ot
            m_obj_equipoAtributo.a_int_id_pruebaCheckList = p_int_check
            ' The start date of the report is stored as the date the value was taken, for every
            ' row.
            m_obj_equipoAtributo.a_dat_fecha_ff = fec_inicio.FechaSeleccionada
            If m_str_texto.Visible Then
                m_obj_equipoAtributo.a_str_equipoAtributo = m_str_texto.Text
            End If
            If m_drp_listado.Visible Then
                m_obj_equipoAtributo.a_int_id_opcionAtributo = CType(IIf(IsNumeric(m_drp_listado.SelectedValue), m_drp_listado.SelectedValue, 0), Integer)
            End If
            If m_txt_ValorNumerio.Visible Then
                m_obj_equipoAtributo.a_str_equipoAtributo = m_txt_ValorNumerio.Text
            End If
            If m_fec_fecha.Visible Then
                ' The date becomes text through CType, so its format follows the current culture.
                m_obj_equipoAtributo.a_str_equipoAtributo = CType(m_fec_fecha.FechaSeleccionada, String)
            End If
            If m_chb_listados.Visible Then

                ' The existing rows are fetched only once per request, using the OT and checklist
                ' of the first multi-choice row saved.
                If m_dtt_atributosEquipo Is Nothing Then
                    m_dtt_atributosEquipo = equ_equipoAtributo.f_dttequ_equipoAtributos("[id_documento.ot]=" & p_int_ot & " and id_equipo=" & m_int_idEquipo & " and id_pruebaCheckList=" & p_int_check, "", "id,id_opcionatributo", web.f_str_empresaActual("equ_equipo"))
                End If
                s_guardarMultipleSeleccion(m_chb_listados, CType(m_lbl_idAtributo.Text, Integer), fec_inicio.FechaSeleccionada, p_int_check, p_int_ot)

            Else
                ' Id 0 marks a record never stored, so it is inserted; otherwise it is updated.
                If m_obj_equipoAtributo.a_int_id = 0 Then
                    m_str_mensaje = m_obj_equipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipoAtributo"), Nothing)
                Else
                    m_str_mensaje = m_obj_equipoAtributo.f_strActualizar(Nothing)
                End If
            End If
        End If

        Return m_str_mensaje
    End Function

    ''' <summary>
    ''' Saves every grid row with the currently selected checklist and the given OT, collecting all
    ''' messages in lbl_mensaje.
    ''' </summary>
    Private Sub s_guardarchecklist(ByVal p_int_ot As Integer)
        For Each fil_fila As GridViewRow In grd_datos.Rows

            lbl_mensaje.Text &= f_str_guardarDato(fil_fila, bus_checklist.ValorSeleccionado, p_int_ot)

        Next
    End Sub
#End Region

#Region "EVENTOS"
    ''' <summary>
    ''' Runs on every request. The OT script is registered only on the first load, and the app
    ''' version in the query string gives each version its own URL.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "ot", "../../js/Documento/ot.js?" & samm_logica.Aplicacion.f_str_version())
        End If
        ' m_obj_SOL is not kept between requests, so on postbacks it is rebuilt here from the
        ' stored record id before event handlers use it.
        If m_obj_SOL Is Nothing And a_int_idRegistro > 0 Then
            'CONSULTAR DATOS DE LA OT
            m_obj_SOL = New doc_documento_solicitud(a_int_idRegistro, web.f_int_usuarioActual)
        End If
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_aceptar()

    End Sub

    ''' <summary>
    ''' A new OT changes both the offered checklists and the activity filter; the checklist runs
    ''' first and may reload the grid.
    ''' </summary>
    Protected Sub bus_ots_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_ots.seleccionar
        s_controlesChecklist()
        s_filtrarActividades()
    End Sub

    Protected Sub bus_tipoServicio_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tipoServicio.seleccionar
        s_filtrarActividades()

    End Sub
    ''' <summary>
    ''' A chosen checklist loads the grid except in mode 3; clearing it (0) always reloads, which
    ''' hides the grid unless an OT is chosen or mode 2 is active.
    ''' </summary>
    Protected Sub bus_checklist_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_checklist.seleccionar
        If bus_checklist.ValorSeleccionado > 0 Then
            ' CDbl compares the mode numerically, so "3" matches 3; the empty check avoids
            ' converting "".
            If rdl_ot.SelectedValue <> "" AndAlso CDbl(rdl_ot.SelectedValue) <> 3 Then
                s_seleccionarListdeGrilla(bus_checklist.ValorSeleccionado)
            End If
        Else
            s_seleccionarListdeGrilla(bus_checklist.ValorSeleccionado)
        End If

    End Sub

    ''' <summary>
    ''' Shapes each data row from its DataRow. A DBNull valor becomes "". A DBNull section field
    ''' marks a heading row, where all editors are hidden, the label spans both cells and the
    ''' attribute id is emptied so f_str_guardarDato skips it. Attribute rows show the one editor
    ''' their tipoAtributo selects and load the stored value into it.
    ''' </summary>
    Protected Sub grd_datos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_datos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' The null test compares the runtime type name of the value with "system.dbnull" in
            ' lowercase.
            Dim m_str_valor As String = IIf(e.Row.DataItem("valor").GetType.ToString.ToLower = "system.dbnull", "", e.Row.DataItem("valor"))
            Dim m_str_texto As TextBox = CType(e.Row.FindControl("txtValor"), TextBox)
            Dim m_drp_listado As DropDownList = CType(e.Row.FindControl("drpValor"), DropDownList)
            Dim m_chb_listados As CheckBoxList = CType(e.Row.FindControl("chbValores"), CheckBoxList)
            Dim m_txt_ValorNumerio As TextBox = CType(e.Row.FindControl("txtValorNumerico"), TextBox)
            Dim m_fec_fecha As controles_general_fechaAvanzada = CType(e.Row.FindControl("fecValor"), controles_general_fechaAvanzada)
            Dim m_tr_id As HtmlTableRow = CType(e.Row.FindControl("trSeccion"), HtmlTableRow)
            Dim m_td_izq As HtmlTableCell = CType(e.Row.FindControl("tdIzq"), HtmlTableCell)
            Dim m_td_der As HtmlTableCell = CType(e.Row.FindControl("tdDer"), HtmlTableCell)
            Dim m_lbl_id As Label = CType(e.Row.FindControl("lblIdAtributo"), Label)
            Dim m_lbl_atributo As Label = CType(e.Row.FindControl("lbl_atributo"), Label)

            ' The stored record id goes into the hidden lblID box, which f_str_guardarDato reads
            ' to choose update over insert.
            If e.Row.DataItem("id").GetType.ToString.ToLower <> "system.dbnull" Then
                CType(e.Row.FindControl("lblID"), TextBox).Text = e.Row.DataItem("id")
            End If

            If e.Row.DataItem("cat_atributo_id_seccionAtributo").GetType.ToString = "System.DBNull" Then
                m_str_texto.Visible = False
                m_drp_listado.Visible = False
                m_chb_listados.Visible = False
                m_txt_ValorNumerio.Visible = False
                m_fec_fecha.Visible = False
                m_td_izq.ColSpan = 2
                m_tr_id.Visible = True
                m_td_izq.Visible = True
                m_td_der.Visible = False
                m_lbl_id.Text = ""
            Else
                m_lbl_id.Text = e.Row.DataItem("id_atributo")
                m_lbl_atributo.Style("font-weight") = "normal"
                m_tr_id.Visible = False
                Dim m_cat_codigo As Integer = CType(e.Row.DataItem("cat_atributo_id_tipoAtributo"), Integer)
                Select Case m_cat_codigo
                    Case enu_tipoAtributo.Fecha
                        m_str_texto.Visible = False
                        m_drp_listado.Visible = False
                        m_chb_listados.Visible = False
                        m_txt_ValorNumerio.Visible = False
                        m_fec_fecha.Visible = True

                        ' The date editor is locked as soon as any row of the checklist table has
                        ' a non-empty valor; rows with DBNull valor do not count.
                        m_fec_fecha.a_bol_deshabilitar = (m_dtt_atricheck.Select("valor <>''").Length <> 0)
                        If m_fec_fecha.a_bol_deshabilitar Then
                            m_fec_fecha.CssClass = "txt_fecha_blo"
                            m_fec_fecha.CssClassHora = "txt_hora_blo"

                        Else
                            m_fec_fecha.CssClass = "txt_fecha"
                            m_fec_fecha.CssClassHora = "txt_hora"

                        End If
                        ' The property is passed ByRef, so VB copies the result back; a value that
                        ' fails to parse sets the date to Date.MinValue.
                        Date.TryParse(m_str_valor, m_fec_fecha.FechaSeleccionada)

                    Case enu_tipoAtributo.Listado
                        m_str_texto.Visible = False
                        m_drp_listado.Visible = True
                        If m_drp_listado.Enabled Then
                            m_drp_listado.CssClass = "drp"
                        Else
                            m_drp_listado.CssClass = "drp_blo"
                        End If

                        m_chb_listados.Visible = False
                        m_txt_ValorNumerio.Visible = False
                        m_fec_fecha.Visible = False
                        s_bindControl(CType(e.Row.DataItem("id_atributo"), Integer), m_drp_listado)
                        ' A stored option id selects the matching item; 0 selects the prompt
                        ' inserted by s_bindControl.
                        m_drp_listado.SelectedValue = CType(e.Row.DataItem("id_opcionatributo"), String)
                    Case enu_tipoAtributo.Multiple
                        m_str_texto.Visible = False
                        m_drp_listado.Visible = False
                        m_chb_listados.Visible = True
                        m_txt_ValorNumerio.Visible = False
                        m_fec_fecha.Visible = False
                        s_bindControl(CType(e.Row.DataItem("id_atributo"), Integer), m_chb_listados)
                        ' Multi-choice values are stored separated by "||". Each part that matches
                        ' an option value checks that box, so "4||9" checks options 4 and 9, and
                        ' unknown parts are ignored.
                        Dim m_str_opciones() As String = Split(m_str_valor, "||", -1, CompareMethod.Text)
                        For m_int_i As Integer = 0 To m_str_opciones.Length - 1
                            If (m_chb_listados.Items.FindByValue(m_str_opciones(m_int_i)) IsNot Nothing) Then
                                m_chb_listados.Items.FindByValue(m_str_opciones(m_int_i)).Selected = True
                            End If
                        Next
                    Case enu_tipoAtributo.Numero
                        ' Allows the current culture's decimal separator as an extra valid
                        ' character in the numeric box.
                        DirectCast(e.Row.FindControl("ftbValorNumerico"), AjaxControlToolkit.FilteredTextBoxExtender).ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                        m_str_texto.Visible = False
                        m_drp_listado.Visible = False
                        m_chb_listados.Visible = False
                        m_txt_ValorNumerio.Visible = True
                        If m_txt_ValorNumerio.Enabled Then
                            m_txt_ValorNumerio.CssClass = "txt_numero"
                        Else
                            m_txt_ValorNumerio.CssClass = "txt_numero_blo"
                        End If
                        m_fec_fecha.Visible = False
                        ' Both "," and "." become the current separator: "2.5" shows as "2,5"
                        ' where the separator is a comma.
                        m_txt_ValorNumerio.Text = m_str_valor.Replace(",", Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator).Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)
                    Case enu_tipoAtributo.Texto
                        m_str_texto.Visible = True
                        If m_str_texto.Enabled Then
                            m_str_texto.CssClass = "txt_formulario"
                        Else
                            m_str_texto.CssClass = "txt_formulario_blo"
                        End If
                        m_drp_listado.Visible = False
                        m_chb_listados.Visible = False
                        m_txt_ValorNumerio.Visible = False
                        m_fec_fecha.Visible = False
                        m_str_texto.Text = m_str_valor
                    Case enu_tipoAtributo.TextoLargo
                        m_str_texto.Visible = True
                        If m_str_texto.Enabled Then
                            m_str_texto.CssClass = "txt_formulario"
                        Else
                            m_str_texto.CssClass = "txt_formulario_blo"
                        End If
                        ' Long text uses a multi-line box, and txt_largo is the class that remains
                        ' after this case.
                        m_str_texto.TextMode = TextBoxMode.MultiLine
                        m_str_texto.CssClass = "txt_largo"
                        m_drp_listado.Visible = False
                        m_chb_listados.Visible = False
                        m_txt_ValorNumerio.Visible = False
                        m_fec_fecha.Visible = False
                        m_str_texto.Text = m_str_valor
                End Select
            End If
        End If


    End Sub

    ''' <summary>
    ''' Switching mode clears the OT, subtype, service type and checklist searches, applies the
    ''' subtype preference again, refreshes the OT state search when the role has states, and
    ''' rebinds the service types. Mode 1 shows subtype, service type, checklist and grid. Mode 2
    ''' refilters OTs as s_cargarPagina does and shows OTs, checklist and grid. Mode 3 hides all of
    ''' them.
    ''' </summary>
    Protected Sub rdl_ot_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdl_ot.SelectedIndexChanged
        bus_ots.ValorSeleccionado = 0
        bus_subtipoOt.ValorSeleccionado = 0
        bus_tipoServicio.ValorSeleccionado = 0
        bus_checklist.ValorSeleccionado = 0
        bus_ots.s_limpiar()
        bus_subtipoOt.s_limpiar()
        bus_tipoServicio.s_limpiar()
        bus_checklist.s_limpiar()

        Dim str_preferencia As String = web.f_str_leerPreferencia(samm_logica.enu_preferencias.doc_subtipoDocumento.ToString())
        'controles
        If samm_logica.Miscelanea.EsNumero(str_preferencia) Then
            bus_subtipoOt.ValorSeleccionado = CType(str_preferencia, Integer)
        End If
        Dim obj_usuarioActual As New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
        doc_estadoTipoDocumento_perfil.f_dttdoc_estadoTipoDocumento_perfiles("active=1 and doc_estadoTipoDocumento_id_tipoDocumento=" & 2 & " and id_perfil=" & obj_usuarioActual.a_int_id_perfil, "", "id,id_estadoTipoDocumento as id_estado", web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"))
        ' OT states allowed for the current role; if none are found, bus_estadosOT keeps its
        ' previous filter.
        Dim dt_estadosTipoPerfilOt As DataTable = doc_estadoTipoDocumento_perfil.f_dttdoc_estadoTipoDocumento_perfiles("active=1 and id_perfil=" & web.f_str_rolActual, "", "", web.f_str_empresaActual())
        If dt_estadosTipoPerfilOt.Rows.Count > 0 Then
            bus_estadosOT.a_str_filtros = " id in (" & samcore.Miscelanea.f_str_campoToComas(dt_estadosTipoPerfilOt, "id_estadotipodocumento") & ")" & " and id_tipoDocumento = " & 2
        End If
        bus_estadosOT.s_enlazar()
        bus_tipoServicio.s_enlazar()
        Select Case rdl_ot.SelectedValue
            Case "1"
                tr_subtipoOt.Visible = True
                tr_tipoServicio.Visible = True
                tr_Ots.Visible = False
                tr_checklist.Visible = True
                ' The checklist is rebuilt after the rows are shown, so it uses the already
                ' cleared OT selection and the stored equipment.
                s_controlesChecklist()
                tr_estadocer.Visible = True
                grd_datos.Visible = True
            Case "2"
                If (m_obj_SOL.a_int_id_equipo = 0) Then
                    bus_ots.a_str_filtros = "doc_documento_ot_id_documento=" & CType(m_obj_SOL, doc_documento).a_int_id
                Else
                    bus_ots.a_str_filtros = "id_equipo=" & m_obj_SOL.a_int_id_equipo
                End If
                bus_ots.a_str_filtroTemporal = " doc_documento_ot_id_estadotipodocumento not in (select id from doc_estadotipodocumento where active=1 and  id_tipodocumento in (2) and estadotipodocumento_codigo  in ('CER','CAN') )"

                bus_ots.s_enlazar()
                tr_subtipoOt.Visible = False
                tr_tipoServicio.Visible = False
                tr_Ots.Visible = True
                tr_checklist.Visible = True
                s_controlesChecklist()
                tr_estadocer.Visible = True
                grd_datos.Visible = True
            Case "3"
                tr_subtipoOt.Visible = False
                tr_tipoServicio.Visible = False
                tr_Ots.Visible = False
                tr_checklist.Visible = False
                grd_datos.Visible = False
                tr_estadocer.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Handler for a row checkbox. It finds the row's attribute id, writes the checkbox state to
    ''' "ver" on the first table row with that id, and rebinds the grid; at least one such row is
    ''' expected.
    ''' </summary>
    Protected Sub s_ver(sender As Object, e As EventArgs)
        Dim m_lbl_idAtributo As Label = CType(DirectCast(sender, CheckBox).NamingContainer.FindControl("lblIdAtributo"), Label)
        m_dtt_atricheck.Select("id_atributo='" & m_lbl_idAtributo.Text & "'")(0).Item("ver") = DirectCast(sender, CheckBox).Checked
        s_cargarchequeo()

    End Sub

    ''' <summary>
    ''' In mode 1, a new OT subtype is checked against the flows from the SOL's subtype and current
    ''' state. When such a flow exists, the OT state search is limited to states allowed for the
    ''' user's profile on tipodocumento 2. Without any allowed state, the filter is narrowed to id
    ''' 0. Without a flow, the search is left unchanged.
    ''' </summary>
    Protected Sub bus_subtipoOt_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoOt.seleccionar
        'filtro cuando las ots han sido filtradas por subtipo de documento
        If CType(rdl_ot.SelectedValue, Double) = 1 Then
            If doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen ='" & CType(m_obj_SOL, doc_documento).a_int_id_subtipoDocumento & "' and id_subtipoDocumento_destino = '" & bus_subtipoOt.ValorSeleccionado & "' and id_estadoTipoDocumento_origen = '" & CType(m_obj_SOL, doc_documento).a_int_id_estadoTipoDocumento & "'", "", "id,flujoDocumento,doc_subtipoDocumento_destino_subtipoDocumento,id_estadoTipoDocumento_resultado", web.f_str_empresaActual("doc_flujoDocumento")).Rows.Count > 0 Then
                Dim obj_usuarioActual As New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
                Dim dt_estadosTipoPerfilOt As DataTable = doc_estadoTipoDocumento_perfil.f_dttdoc_estadoTipoDocumento_perfiles("active=1 and doc_estadoTipoDocumento_id_tipoDocumento=" & 2 & " and id_perfil=" & obj_usuarioActual.a_int_id_perfil, "", "id,id_estadoTipoDocumento as id_estado", web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"))
                If dt_estadosTipoPerfilOt.Rows.Count > 0 Then
                    bus_estadosOT.a_str_filtros = "id in (" & samcore.Miscelanea.f_str_campoToComas(dt_estadosTipoPerfilOt, "id_estado") & ")" & " and id_tipodocumento=" & 2
                    bus_estadosOT.s_enlazar()
                Else
                    bus_estadosOT.a_str_filtros = "id in (0)" & " and id_tipodocumento=" & 2
                    bus_estadosOT.s_enlazar()
                End If

            End If

        End If
    End Sub

#End Region

End Class
End Namespace
