' Code-behind for a user control that lists the work orders (OTs) attached to a technical report,
' lets the user attach equipment by creating a new OT or assigning an existing one, removes the
' current OT, and shows tabbed sub-controls (variables, fallas, tiempos, pendientes, report) for
' the selected OT. State is kept across postbacks in ViewState-backed properties: the report id,
' the current OT and programming ids, the OT table, the joined activity and technician lists and
' the time window. The parent calls s_enlazar, which resets the controls, runs s_cargarEquipos to
' query the report's programming rows and derive all of that state, then applies permissions.
' Page_Load rebuilds the tab buttons on every request. Grid clicks change the current OT, and the
' create and delete buttons write through Reporte/Documento and then reload with s_cargarEquipos
' or s_enlazar.
Imports samm_logica
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ort_inc_equipo
   Inherits Componente
   ''' <summary>
   ''' Tabs are compared by the text of their names (for example "tiempos") against
   ''' tab_equi.a_str_tabActivo and against tab CommandArguments; the numeric values are not read in
   ''' this file.
   ''' </summary>
   Private Enum m_enu_tabs
      variables = 1
      fallas = 2
      tiempos = 3
      pendientes = 4
      reporteTecnico_equipo = 5
   End Enum
   ''' <summary>
   ''' Each property stores its value in ViewState so it survives postbacks; before the first set,
   ''' the numeric getters return 0 and the Boolean getter returns False. This flag is set True on a
   ''' first load and when s_enlazar resets the tab, and False on other postbacks.
   ''' </summary>
   Public Property m_bol_inicial() As Boolean
      Get
         Return CBool(ViewState("m_bol_inicial"))
      End Get
      Set(ByVal p_bol_inicial As Boolean)
         ViewState("m_bol_inicial") = p_bol_inicial
      End Set
   End Property
   ''' <summary>
   ''' Start of the report's time window: the earliest desde_fh among the report's programming rows,
   ''' as computed in s_cargarEquipos.
   ''' </summary>
   Public Property m_dat_fechainicial() As Date
      Get
         Return CDate(ViewState("m_dat_fechainicial"))
      End Get
      Set(ByVal p_dta_fechainicial As Date)
         ViewState("m_dat_fechainicial") = p_dta_fechainicial
      End Set
   End Property
   ''' <summary>
   ''' End of the report's time window: the latest desde_fh plus that row's duracion in hours.
   ''' </summary>
   Public Property m_dat_fechafinal() As Date
      Get
         Return CDate(ViewState("m_dat_fechafinal"))
      End Get
      Set(ByVal p_dta_fechafinal As Date)
         ViewState("m_dat_fechafinal") = p_dta_fechafinal
      End Set
   End Property
   ''' <summary>
   ''' Distinct technician user ids joined by commas, for example "7,12", passed to
   ''' Reporte.f_str_crearReporte.
   ''' </summary>
   Public Property m_str_tecnicos() As String
      Get
         Return CStr(ViewState("m_str_tecnicos"))
      End Get
      Set(ByVal p_str_tecnicos As String)
         ViewState("m_str_tecnicos") = p_str_tecnicos
      End Set
   End Property
   Public Property m_str_actividades() As String
      Get
         Return CStr(ViewState("m_str_actividades"))
      End Get
      Set(ByVal p_str_actividades As String)
         ViewState("m_str_actividades") = p_str_actividades
      End Set
   End Property
   ''' <summary>
   ''' When this is non-empty at bind time, s_enlazar resets the tab selection and then clears the
   ''' value, so the reset happens once.
   ''' </summary>
   Public Property m_str_tabDespuesREP() As String
      Get
         Return CStr(ViewState("m_str_tabDespuesREP"))
      End Get
      Set(ByVal p_str_tabDespuesREP As String)
         ViewState("m_str_tabDespuesREP") = p_str_tabDespuesREP
      End Set
   End Property
   ''' <summary>
   ''' Total hours of one technician's programming in the report; the create, assign and delete
   ''' paths divide it evenly across the report's OTs.
   ''' </summary>
   Public Property m_dbl_duracion() As Double
      Get
         Return CDbl(ViewState("m_dbl_duracion"))
      End Get
      Set(ByVal p_dbl_duracion As Double)
         ViewState("m_dbl_duracion") = p_dbl_duracion
      End Set
   End Property
   ''' <summary>
   ''' Report being edited; set from the id passed to s_cargarEquipos and used by every Reporte
   ''' call.
   ''' </summary>
   Public Property m_int_idreporte() As Integer
      Get
         Return CInt(ViewState("m_int_idreporte"))
      End Get
      Set(ByVal p_int_idreporte As Integer)
         ViewState("m_int_idreporte") = p_int_idreporte
      End Set
   End Property
   ''' <summary>
   ''' Programming row used for the tabs: the lowest programming id of the report after a load, or
   ''' the CommandArgument of a clicked grid row.
   ''' </summary>
   Public Property m_int_programacion() As Integer
      Get
         Return CInt(ViewState("m_int_programacion"))
      End Get
      Set(ByVal p_int_programacion As Integer)
         ViewState("m_int_programacion") = p_int_programacion
      End Set
   End Property
   ''' <summary>
   ''' Current OT; a value of 0 means no OT is selected, and most branches check for a value greater
   ''' than 0 before loading the document.
   ''' </summary>
   Public Property m_int_idot() As Integer
      Get
         Return CInt(ViewState("m_int_idot"))
      End Get
      Set(ByVal p_int_idot As Integer)
         ViewState("m_int_idot") = p_int_idot
      End Set
   End Property
   ''' <summary>
   ''' One row per distinct OT of the report (columns id, id_equipo, ot, documento, equipo); its row
   ''' count is the divisor when hours are split between OTs.
   ''' </summary>
   Public Property m_dtt_otsreporte() As DataTable
      Get
         Return DirectCast(ViewState("m_dtt_otsreporte"), DataTable)
      End Get
      Set(ByVal p_dtt_otsreporte As DataTable)
         ViewState("m_dtt_otsreporte") = p_dtt_otsreporte
      End Set
   End Property
#Region "metodos y propiedades"
#Region "Metodos privados"

   ''' <summary>
   ''' Resets the control to a neutral state before data is loaded: it sets label captions from the
   ''' metadata resource file, rebinds the OT selector and hides every tab sub-control.
   ''' </summary>
   Private Sub s_incilizarControles()
      lbl_mensaje.Text = String.Empty
      lbl_equipos.Text = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_metadata.ToString, "doc_documento_ot_id_equipo")
      lbl_ot.Text = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_metadata.ToString, "doc_documento_ot_pruebachecklist_id_documento_ot")
      lbl_ots.Text = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_metadata.ToString, "doc_documento_ot_pruebachecklist_id_documento_ot")
      lbl_tipo_ot.Text = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_metadata.ToString, "doc_estadotipodocumento_id_tipodocumento")
      lbl_tiposervicio.Text = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_metadata.ToString, "doc_documento_ot_id_tiposervicio")
      ' The OT selector lists OTs whose state id is not the company's NUE, CER or CAN state and
      ' that already have equipment (id_equipo > 0).
      busOts.a_str_filtroTemporal = "doc_documento_ot_id_estadoTipoDocumento<>" + Documento.f_int_estadoDocumento("NUE", enu_tipoServicio.OT, web.f_str_empresaActual("doc_estadoTipoDocumento")).ToString
      busOts.a_str_filtroTemporal += " and doc_documento_ot_id_estadoTipoDocumento<>" + Documento.f_int_estadoDocumento("CER", enu_tipoServicio.OT, web.f_str_empresaActual("doc_estadoTipoDocumento")).ToString
      busOts.a_str_filtroTemporal += " and doc_documento_ot_id_estadoTipoDocumento<>" + Documento.f_int_estadoDocumento("CAN", enu_tipoServicio.OT, web.f_str_empresaActual("doc_estadoTipoDocumento")).ToString
      busOts.a_str_filtroTemporal += " and id_equipo > 0"

      busOts.s_enlazar()
      ' Grid headers hold resource keys; only these two keys are swapped for their translated
      ' text.
      For Each clm_clm As DataControlField In grs_otsEquipos.Columns
         If clm_clm.HeaderText = "doc_documento_ot_pruebachecklist_id_documento_ot" Or clm_clm.HeaderText = "doc_documento_ot_id_equipo" Then
            clm_clm.HeaderText = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_metadata.ToString, clm_clm.HeaderText)
         End If
      Next
      ' The assignment reads as Visible = (drp_ots.Visible AndAlso value not empty AndAlso value =
      ' 0), so the new-OT rows show only when the dropdown is visible and its "0" (create OT)
      ' entry is chosen. AndAlso keeps CDbl from seeing an empty value.
      tr_nuevaOt.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
      tr_tipo_ot.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
      ' Hiding all five sub-controls matters because each loader binds its control only when that
      ' control was hidden, so a rebind is forced after a reset.
      ort_fallas1.Visible = False
      ort_tiempo1.Visible = False
      inc_variables.Visible = False
      ort_pendiente1.Visible = False
      ort_reporte.Visible = False
   End Sub

   ''' <summary>
   ''' Enables or disables every editing control from one permission check for the report, user and
   ''' company. In s_enlazar this runs after s_cargarEquipos, so it replaces the enabled state that
   ''' s_cargarEquipos set on bti_crearOT.
   ''' </summary>
   Private Sub s_cambiarestadoControles()
      Dim bol_permiso As Boolean
      bol_permiso = Reporte.f_bol_puedereportar(m_int_idreporte, web.f_int_usuarioActual, web.f_str_empresaActual)
      bti_crearOT.Enabled = bol_permiso
      bti_eliminar.Enabled = bol_permiso
      grs_otsEquipos.Enabled = bol_permiso
      drp_ots.Enabled = bol_permiso
      bus_tipo_ots.a_bol_deshabilitar = Not bol_permiso
      bus_tipoServicio.a_bol_deshabilitar = Not bol_permiso
      busOts.a_bol_deshabilitar = Not bol_permiso
      bus_equipo.a_bol_deshabilitar = Not bol_permiso
   End Sub
   ''' <summary>
   ''' Builds or refreshes one LinkButton per tab under the 'inc_equipo' parent functionality row. A
   ''' tab appears only if the current role has permission rows for it, and its enabled state
   ''' depends on the current OT and its equipment. If that OT has equipment, an unknown active tab
   ''' is replaced by variables and the active tab is loaded.
   ''' </summary>
   Private Sub s_cargartabs()
      Dim obj_seg As New Seguridad
      obj_seg.s_setPermisos(CInt(web.f_str_rolActual))
      Dim dtt_tabsPadre As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CInt(enu_tiposFuncionalidades.Tab).ToString + " and nombreControl='inc_equipo'", , "id,funcionalidad")
      ' The parent lookup must return a row, because Rows(0) is read. The child tabs are loaded
      ' twice: as a DataView used to look up captions by nombreControl, and as a table that is
      ' iterated in orden order.
      Dim dtv_tabs As New DataView(samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CInt(enu_tiposFuncionalidades.Tab).ToString + " and id_funcionalidad=" + dtt_tabsPadre.Rows(0).Item("id").ToString, "orden", "id,funcionalidad,nombreControl"))
      Dim dtt_tabs As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CInt(enu_tiposFuncionalidades.Tab).ToString + " and id_funcionalidad=" + dtt_tabsPadre.Rows(0).Item("id").ToString, "orden", "id,funcionalidad,nombreControl")
      For Each dtr_fila As DataRow In dtt_tabs.Rows
            ' The permission table for the role and tab is fetched here for the count check, and
            ' fetched again below for filtering.
            If obj_seg.f_dtt_permisoTabEquipos(CInt(web.f_str_rolActual), CInt(dtr_fila.Item("id"))).Rows.Count > 0 Then
               Dim dtvTabPermiso As New DataView(obj_seg.f_dtt_permisoTabEquipos(CInt(web.f_str_rolActual), CInt(dtr_fila.Item("id"))))
               dtvTabPermiso.RowStateFilter = DataViewRowState.CurrentRows
               Dim tab_nuevo As New LinkButton
               Dim str_nombre As String = ""
               dtv_tabs.RowFilter = " nombreControl ='" & dtr_fila("nombreControl") & "'"
               If dtv_tabs.ToTable.Rows.Count > 0 Then
                  tab_nuevo.Text = dtv_tabs.ToTable.Rows(0).Item("funcionalidad").ToString
               End If
               ' nombreControl must contain an underscore; the text after the first one becomes
               ' the tab key, so "inc_tiempos" becomes ID "lnk_tiempos" and CommandArgument
               ' "tiempos", which matches an m_enu_tabs name.
               Dim thisArray As String() = dtr_fila.Item("nombreControl").ToString.Split("_"c)
               If thisArray.Length > 0 Then
                  str_nombre = thisArray(1)
               End If
               tab_nuevo.ID = "lnk_" + str_nombre.ToString
               tab_nuevo.CommandName = "Tab"
               tab_nuevo.ValidationGroup = "ort_equipo"
               tab_nuevo.CausesValidation = False
               tab_nuevo.CommandArgument =  str_nombre.ToString
            Dim dttot As New samm_datos.doc_documento_ot(m_int_idot, -1)
            ' If the OT has equipment, the tab is enabled when the role has a permission row for
            ' this control or is root. If the OT has no equipment, every listed tab is enabled.
            ' With no OT, the tab is disabled.
            If m_int_idot > 0 AndAlso dttot.a_int_id_equipo > 0 Then
                  dtvTabPermiso.RowFilter = " nombreControl ='" + dtr_fila("nombreControl").ToString + "'"
                  tab_nuevo.Enabled = dtvTabPermiso.ToTable.Rows.Count > 0 Or CInt(web.f_str_rolActual) = CInt(enu_roles.root)
                  If tab_nuevo.Enabled = True Then
                     tab_nuevo.CssClass = "lnk_tab"
                  Else
                     tab_nuevo.CssClass = "lnk_tab_inhabilitado"
                  End If
               ElseIf m_int_idot > 0 And dttot.a_int_id_equipo = 0 Then
                  tab_nuevo.CssClass = "lnk_tab"
                  tab_nuevo.Enabled = True
               Else
                  tab_nuevo.CssClass = "lnk_tab_inhabilitado"
                  tab_nuevo.Enabled = False
               End If
            ' This method runs several times per request (Page_Load, then reload paths), so a
            ' button that already exists is only restyled; creating it again would add a second
            ' control with the same ID.
            If tab_equi.FindControl("lnk_" + str_nombre) IsNot Nothing Then
               Dim lnk_tabEnPagina As LinkButton = DirectCast(tab_equi.FindControl("lnk_" + str_nombre.ToString), LinkButton)
               lnk_tabEnPagina.CssClass = tab_nuevo.CssClass
               lnk_tabEnPagina.Enabled = tab_nuevo.Enabled
            Else
               tab_equi.s_crearControlTab(tab_nuevo)
            End If
            dtvTabPermiso = Nothing
            End If
         Next
      ' The empty Case branches keep any known tab name; anything else, including the "" that
      ' Page_Load sets on first load, falls back to variables before the tab is loaded.
      If m_int_idot <> 0 AndAlso New samm_datos.doc_documento_ot(m_int_idot, -1).a_int_id_equipo > 0 Then
         Select Case tab_equi.a_str_tabActivo
            Case m_enu_tabs.variables.ToString
            Case m_enu_tabs.tiempos.ToString
            Case m_enu_tabs.pendientes.ToString
            Case m_enu_tabs.fallas.ToString
            Case m_enu_tabs.reporteTecnico_equipo.ToString
            Case Else
               tab_equi.a_str_tabActivo = m_enu_tabs.variables.ToString
         End Select
         s_seleccionarTab(tab_equi.a_str_tabActivo)
      End If
   End Sub
   ''' <summary>
   ''' Derives all of the report's ViewState data from its programming rows and sets which selectors
   ''' are visible. It builds the OT grid, the time window, the total duration, and the activity and
   ''' technician lists. It then picks the current OT and programming row and loads the matching
   ''' tab.
   ''' </summary>
   Private Sub s_cargarEquipos(ByVal p_int_reporte As Integer)
      Dim contadordeequipos As Integer = 0
      Dim bol_repetido As Boolean = False
      Dim str_otsreporte As String = ""
      Dim bol_encontro As Boolean = False
      Dim bol_pasa As Boolean = False
      Dim cat_actividad As samm_datos.cat_catalogo_actividad = Nothing
      m_int_idreporte = p_int_reporte
      Dim str_ots As String = ""
      Dim dtt_ots As New DataTable
      Dim dtt_actividades2 As DataTable
      Dim dtt_tiempos As DataTable
      ' The filter text ends with a closing parenthesis and a GROUP BY clause, so its text must
      ' fit the query that f_dttort_programaciones builds around it. The result has one row per
      ' programming id with its equipment, OT and "prefix-number" document label.
      dtt_tiempos = samm_datos.ort_programacion.f_dttort_programaciones(" id_reporteTecnico=" + p_int_reporte.ToString + " and id_tipoProgramacion=" + CInt(enu_tipoProgramacion.Reporte).ToString + ") group by (id),([doc_documento.ot_id_equipo]),([id_documento.ot]),([doc_documento_ot_prefijo]),([doc_documento_ot_documento_numero] ", " id   ", " id , [doc_documento.ot_id_equipo] as 'id_equipo',[id_documento.ot] as 'ot', [doc_documento_ot_prefijo] + '-' + cast([doc_documento_ot_documento_numero] as varchar )as 'documento' ", web.f_str_empresaActual)
      ' These are the distinct (activity, user, OT) combinations of the report. The id column
      ' holds the report's minimum programming id on every row.
      dtt_actividades2 = samm_datos.ort_programacion.f_dttort_programaciones(" id_reporteTecnico=" + p_int_reporte.ToString + " and id_tipoProgramacion=" + CInt(enu_tipoProgramacion.Reporte).ToString + ")  group by ([id_catalogo.actividad]),([id_usuario]),([id_documento.ot] ", " id ", " (select min(id) from view_ort_programacion where id_reporteTecnico=" + p_int_reporte.ToString + " )as 'id' ,[id_documento.ot] as 'ot',[id_catalogo.actividad],[id_usuario] ", web.f_str_empresaActual)
      ' All of the report's programming rows, with no programming-type filter, ordered by desde_fh
      ' descending: the first row is the latest and the last row is the earliest.
      Dim dtt_tiempos2 As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" + p_int_reporte.ToString + ") group by (id) ,(desde_fh),(duracion", "desde_fh desc", " max(id),desde_fh,duracion", web.f_str_empresaActual)
      ' The added equipo column is filled with the equipment name below; dtt_ots copies the schema
      ' after the column is added, so it has the column too.
      dtt_tiempos.Columns.Add("equipo", GetType(String))
      For Each dts_equipo As DataColumn In dtt_tiempos.Columns
         dtt_ots.Columns.Add(dts_equipo.ColumnName, dts_equipo.DataType)
      Next
      ' Keeps the first row of each OT. str_ots collects the OT ids already seen and
      ' str_otsreporte collects their equipment ids. For example, OT ids 5, 5, 9 give str_ots
      ' "5,9," and two rows in dtt_ots.
      For Each dts_fila As DataRow In dtt_tiempos.Rows
         If str_ots = "" Then
            str_ots = str_ots & dts_fila("ot") & ","
            str_otsreporte = str_otsreporte & dts_fila("id_equipo") & ","
         Else
            Dim str_registros As String() = str_ots.Split(","c)
            For Each Arr_Elemento As String In str_registros
               If Arr_Elemento <> "" Then
                  If CInt(Arr_Elemento) = dts_fila("ot") Then
                     bol_repetido = True
                  End If
               End If
            Next
            If bol_repetido = False Then
               str_ots = str_ots & dts_fila("ot") & ","
               str_otsreporte = str_otsreporte & dts_fila("id_equipo") & ","
            End If
         End If
         If bol_repetido = False Then
            dtt_ots.Rows.Add(dtt_ots.NewRow())
            ' An equipment id of 0 marks an OT without equipment, and its name is left empty.
            If CInt(dts_fila("id_equipo")) > 0 Then
               Dim equi_equipo As New samm_datos.equ_equipo(CInt(dts_fila("id_equipo")), -1)
               dts_fila("equipo") = equi_equipo.a_str_equipo
               equi_equipo = Nothing
            Else
               dts_fila("equipo") = ""
            End If
            ' The name is written into the source row first, then the whole row is copied into the
            ' new dtt_ots row column by column.
            For Each dts_columna As DataColumn In dtt_tiempos.Columns
               dtt_ots.Rows(dtt_ots.Rows.Count - 1).Item(dts_columna.ColumnName) = dts_fila.Item(dts_columna.ColumnName)
            Next
         Else
            ' The duplicate flag is shared by all rows, so it is cleared after a skipped row to
            ' let the next row be tested fresh.
            bol_repetido = False
         End If
      Next
      ' The window runs from the earliest start to the latest start plus its hours. For example,
      ' rows at 08:00 (2 h) and 14:00 (3 h) give 08:00 to 17:00. The dates pass through text, so
      ' parsing follows the current culture.
      If dtt_tiempos2.Rows.Count > 0 Then
         m_dat_fechafinal = dtt_tiempos2.Rows(0).Item("desde_fh").ToString
         m_dat_fechafinal = m_dat_fechafinal.AddHours(dtt_tiempos2.Rows(0).Item("duracion"))
         m_dat_fechainicial = dtt_tiempos2.Rows(dtt_tiempos2.Rows.Count - 1).Item("desde_fh").ToString
      End If

      '---------- duracion que va quedando
      Dim dtt_tiempos3 As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" + p_int_reporte.ToString + " and active=1) and id_reporteTecnico=" + p_int_reporte.ToString, "1", "sum(duracion) as a", web.f_str_empresaActual("ort_programaciones"))
      If dtt_tiempos3.Rows.Count > 0 AndAlso IsNumeric(dtt_tiempos3.Rows(0).Item("a")) Then
         m_dbl_duracion = CDbl(dtt_tiempos3.Rows(0).Item("a"))
      End If
      dtt_tiempos3 = Nothing
      '----------
      m_str_actividades = ""
      ' When the report has no programming rows, the grid, m_int_idot and m_int_programacion are
      ' left as they were; only the two lists are emptied.
      m_str_tecnicos = ""
      If dtt_tiempos IsNot Nothing AndAlso dtt_tiempos.Rows.Count > 0 Then
         m_dtt_otsreporte = Nothing
         Dim dtv_datoslista As New DataView(dtt_tiempos)
         dtv_datoslista.RowStateFilter = DataViewRowState.CurrentRows
         ' Sorting by id makes the lowest programming id the current row. For example, ids 41 (OT
         ' 9) and 37 (OT 5) give m_int_programacion 37 and m_int_idot 5.
         dtv_datoslista.Sort = "id asc"
         If dtv_datoslista.ToTable.Rows.Count > 0 Then
            m_int_programacion = CInt(dtv_datoslista.ToTable.Rows(0).Item("id"))
            m_int_idot = CInt(dtv_datoslista.ToTable.Rows(0).Item("ot"))
         End If
         dtv_datoslista = Nothing
         m_dtt_otsreporte = dtt_ots
         ' If the first OT id is 0, the report has only a placeholder entry and no real OT, so the
         ' grid is bound to nothing.
         If m_dtt_otsreporte Is Nothing Or m_dtt_otsreporte.Rows(0).Item("ot") = 0 Then
            grs_otsEquipos.DataSource = Nothing
            grs_otsEquipos.DataBind()
            grs_otsEquipos.Dispose()
         Else
            grs_otsEquipos.DataSource = m_dtt_otsreporte
            grs_otsEquipos.DataBind()
         End If
         ' Each distinct activity id is added once with its catalog estimated duration, and each
         ' distinct user id is added once. bol_pasa marks a hit and is cleared straight after, so
         ' both checks share it safely.
         For Each dts_fila As DataRow In dtt_actividades2.Rows
            If m_str_actividades = "" Then
               cat_actividad = New samm_datos.cat_catalogo_actividad(CInt(dts_fila("id_catalogo.actividad")), -1)
               m_str_actividades += cat_actividad.a_int_id.ToString + "@" + cat_actividad.a_dbl_duracionEstimada.ToString + "|"
            Else
               Dim str_actividades As String() = m_str_actividades.Split("|"c)
               For Each str_actividad As String In str_actividades
                  If str_actividad <> "" Then
                     If CInt(str_actividad.Split("@"c)(0)) = CInt(dts_fila("id_catalogo.actividad")) Then
                        bol_pasa = True
                     End If
                  End If
               Next
               If bol_pasa = False Then
                  cat_actividad = New samm_datos.cat_catalogo_actividad(CInt(dts_fila("id_catalogo.actividad")), -1)
                  m_str_actividades += cat_actividad.a_int_id.ToString + "@" + cat_actividad.a_dbl_duracionEstimada.ToString + "|"
               Else
                  bol_pasa = False
               End If
            End If

            If m_str_tecnicos = "" Then
               m_str_tecnicos += dts_fila("id_usuario").ToString + ","
            Else
               Dim str_actividades As String() = m_str_tecnicos.Split(","c)
               For Each str_actividad As String In str_actividades
                  If str_actividad <> "" Then
                     If CInt(str_actividad) = CInt(dts_fila("id_usuario")) Then
                        bol_pasa = True
                     End If
                  End If
               Next
               If bol_pasa = False Then
                  m_str_tecnicos += dts_fila("id_usuario").ToString + ","
               Else
                  bol_pasa = False
               End If
            End If
         Next
      End If
      If m_str_actividades <> "" Then
         m_str_actividades = m_str_actividades.Remove(m_str_actividades.LastIndexOf("|"), 1)
      End If
      If m_str_tecnicos <> "" Then
         m_str_tecnicos = m_str_tecnicos.Remove(m_str_tecnicos.LastIndexOf(","), 1)
      End If
      ' Counts the distinct OT entries and notes whether any of them is 0. A single 0 entry means
      ' the report has no OT yet.
      If str_ots <> "" Then
         bus_equipo.Visible = True
         str_ots = str_ots.Remove(str_ots.LastIndexOf(","), 1)
         Dim str_otsrep() As String = str_ots.Split(","c)
         For Each str_dato As String In str_otsrep
            If CInt(str_dato) = 0 Then
               bol_encontro = True
            End If
            contadordeequipos += 1
         Next
      End If
      If str_otsreporte <> "" Then
         str_otsreporte = str_otsreporte.Remove(str_otsreporte.LastIndexOf(","), 1)
      End If
      ' Report with only a placeholder OT. If an OT id is still held, the equipment picker is
      ' shown for that OT's branch. Otherwise the user picks an existing OT through busOts, and
      ' equipment selection and delete are hidden.
      If bol_encontro = True And contadordeequipos = 1 Then
         If m_int_idot > 0 Then
            bus_equipo.Visible = True
            Dim doc_documento_ot As New samm_datos.doc_documento_ot(m_int_idot, -1)
            bus_equipo.a_str_filtroTemporal = " id > 0 and  id_sucursal=" + doc_documento_ot.a_int_id_sucursal.ToString
            doc_documento_ot = Nothing
            bus_equipo.s_enlazar()
            busOts.Visible = False
            busOts.ValorSeleccionado = 0
            lbl_ot.Visible = False
            drp_ots.Visible = False
            tr_nuevaOt.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            tr_tipo_ot.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            lbl_equipos.Visible = True
            lbl_ots.Visible = False
            lbl_tipo_ot.Visible = False
            bus_tipo_ots.Visible = False
            bus_tipoServicio.Visible = False
            lbl_tiposervicio.Visible = False
            bti_eliminar.Visible = True
         Else
            busOts.Visible = True
            busOts.ValorSeleccionado = 0
            lbl_ot.Visible = True
            lbl_equipos.Visible = False
            lbl_ots.Visible = False
            drp_ots.Visible = False
            tr_nuevaOt.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            tr_tipo_ot.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            bus_equipo.Visible = False
            bti_eliminar.Visible = False
         End If
      Else
         ' Report with real OTs, or with no rows. If the current OT has equipment, the full new-OT
         ' form is shown. If it has no equipment, only the equipment picker is shown, so the user
         ' can assign equipment to that OT.
         Dim doc_documento_ot As New samm_datos.doc_documento_ot(m_int_idot, -1)
         If doc_documento_ot.a_int_id_equipo > 0 Then
            ' Equipment already used in the report is excluded; for example, str_otsreporte "4,6"
            ' adds " and  id not in(4,6 )" to the branch filter.
            bus_equipo.a_str_filtroTemporal = " id > 0 and  id_sucursal=" + doc_documento_ot.a_int_id_sucursal.ToString & IIf(str_otsreporte <> "", " and  id not in(" + str_otsreporte + " )", " ")
            bus_equipo.s_enlazar()
            busOts.Visible = False
            busOts.ValorSeleccionado = 0
            lbl_ot.Visible = False
            drp_ots.Visible = True
            tr_nuevaOt.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            tr_tipo_ot.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            lbl_equipos.Visible = True
            lbl_ots.Visible = True
            lbl_tiposervicio.Visible = True
            bus_tipoServicio.Visible = True
            lbl_tipo_ot.Visible = True
            bus_tipo_ots.Visible = True
            lbl_tipo_ot.Visible = True
            bus_tipo_ots.Visible = True
            bti_eliminar.Visible = True
         Else
            bus_equipo.a_str_filtroTemporal = " id > 0 and  id_sucursal=" + doc_documento_ot.a_int_id_sucursal.ToString
            bus_equipo.s_enlazar()
            bus_tipoServicio.Visible = False
            lbl_tiposervicio.Visible = False
            lbl_tipo_ot.Visible = False
            bus_tipo_ots.Visible = False
            busOts.Visible = False
            busOts.ValorSeleccionado = 0
            lbl_ot.Visible = False
            drp_ots.Visible = False
            tr_nuevaOt.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            tr_tipo_ot.Visible = drp_ots.Visible = True AndAlso drp_ots.SelectedValue <> "" AndAlso CDbl(drp_ots.SelectedValue) = 0
            lbl_equipos.Visible = True
            lbl_ots.Visible = False
            ' Creating stays disabled until bus_equipo_seleccionar sees a chosen equipment.
            bti_crearOT.Enabled = False
            bti_eliminar.Visible = True
         End If
         doc_documento_ot = Nothing
      End If
      If m_int_idreporte = 0 Then m_int_idreporte = p_int_reporte
      ' An OT with equipment keeps the active tab. An OT without equipment opens tiempos. With no
      ' OT, tiempos is requested and the tabs are rebuilt disabled. In both OT cases the equipment
      ' picker is rebound to exclude the OT's own equipment, and the OT dropdown is emptied until
      ' equipment is chosen again.
      If m_int_idot > 0 AndAlso New samm_datos.doc_documento_ot(m_int_idot, -1).a_int_id_equipo > 0 Then
         grs_otsEquipos.SelectedIndex = 0
         s_seleccionarTab(tab_equi.a_str_tabActivo)
         s_cargartabs()
         s_enlazarEquipos(m_int_idot)
         drp_ots.Items.Clear()
      ElseIf m_int_idot > 0 AndAlso New samm_datos.doc_documento_ot(m_int_idot, -1).a_int_id_equipo = 0 Then
         grs_otsEquipos.SelectedIndex = 0
         s_seleccionarTab(m_enu_tabs.tiempos.ToString)
         s_cargartabs()
         s_enlazarEquipos(m_int_idot)
         drp_ots.Items.Clear()
      Else
         s_seleccionarTab(m_enu_tabs.tiempos.ToString)
         s_cargartabs()

      End If

   End Sub
   ''' <summary>
   ''' Shows only the variables control and initializes it with the current programming row,
   ''' equipment and OT. It is initialized only when it was hidden, so re-selecting the tab keeps
   ''' its current state.
   ''' </summary>
   Private Sub s_cargarAtributos(ByVal p_int_equipo As Integer)
        ort_fallas1.Visible = False
        ort_tiempo1.Visible = False
        ort_pendiente1.Visible = False
        ort_reporte.Visible = False
        If inc_variables.Visible = False Then
            inc_variables.Visible = True
            inc_variables.s_inicializar(m_int_programacion, p_int_equipo, m_int_idot)
        End If
   End Sub
   ''' <summary>
   ''' The programming id is refreshed on every call, but the fallas control binds only when it
   ''' becomes visible.
   ''' </summary>
   Private Sub s_cargarfallas(ByVal p_int_equipo As Integer)
        inc_variables.Visible = False
      ort_tiempo1.Visible = False
      ort_pendiente1.Visible = False
      ort_reporte.Visible = False
      ort_fallas1.m_int_programacion = m_int_programacion
      If ort_fallas1.Visible = False Then
         ort_fallas1.Visible = True
         ort_fallas1.s_enlazar()
      End If

   End Sub
    ''' <summary>
    ''' Passes the earliest start among the current OT's programming rows in this report to the
    ''' times control. At least one such row must exist, because Rows(0) is read.
    ''' </summary>
    Private Sub s_cargarTiempos()
        inc_variables.Visible = False
        ort_fallas1.Visible = False
        ort_pendiente1.Visible = False
        ort_reporte.Visible = False
        Dim dtt_tiempos As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" + m_int_idreporte.ToString + " and [id_documento.ot]=" + m_int_idot.ToString + ") group by (id) ,(desde_fh),(duracion", "desde_fh asc", " max(id),desde_fh,duracion", web.f_str_empresaActual)
        ort_tiempo1.m_dat_fechafinal = dtt_tiempos.Rows(0).Item("desde_fh")
        ort_tiempo1.m_int_programacion = m_int_programacion
        If ort_tiempo1.Visible = False Then
            ort_tiempo1.Visible = True

            ort_tiempo1.s_enlazar()
        End If
    End Sub
    ''' <summary>
    ''' The report id for the pendientes control is read back from the current programming row
    ''' rather than from m_int_idreporte.
    ''' </summary>
    Private Sub s_cargapendientes( )
      inc_variables.Visible = False
      ort_fallas1.Visible = False
      ort_tiempo1.Visible = False
        ort_reporte.Visible = False
        If ort_pendiente1.Visible = False Then
            ort_pendiente1.a_int_reporte = New samm_datos.ort_programacion(m_int_programacion, -1).a_int_id_reporteTecnico
            ort_pendiente1.Visible = True

            ort_pendiente1.s_enlazar(m_int_idot)
        End If
    End Sub
   ''' <summary>
   ''' Shows the report sub-control for the current OT, with the report id taken from the current
   ''' programming row; it binds only when it was hidden.
   ''' </summary>
   Private Sub s_cargaReporteTecnico_equipo(ByVal p_int_equipo As Integer)
      inc_variables.Visible = False
      ort_fallas1.Visible = False
      ort_tiempo1.Visible = False
      ort_pendiente1.Visible = False
      If ort_reporte.Visible = False Then
         ort_reporte.a_int_reporte = New samm_datos.ort_programacion(m_int_programacion, -1).a_int_id_reporteTecnico
         ort_reporte.Visible = True
         ort_reporte.s_enlazar(m_int_idot)
      End If

   End Sub
   ''' <summary>
   ''' Creates a new OT based on the current one for the chosen equipment, service and subtype, then
   ''' spreads the report's hours over one more OT and links the report to the new document. The
   ''' steps run in order, and each one runs only while the previous result is "". An empty string
   ''' means success; any other value is a message key or a "text|number" clash code handled by
   ''' bti_crearOT_Click.
   ''' </summary>
   Private Function f_str_crearOTReporte(ByVal p_int_idServicio As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_reporte As Integer, ByVal p_int_idsubtipoDocumento As Integer) As String
        Dim int_documento As Integer = 0
        Dim obj_reporte As New samm_datos.ort_reporteTecnico(m_int_idreporte, web.f_int_usuarioActual)

      Dim str_resultado As String = ""

      int_documento = Documento.f_int_crearOT(New samm_datos.doc_documento_ot(m_int_idot, web.f_int_usuarioActual), p_int_idsubtipoDocumento, p_int_idEquipo, p_int_idServicio, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia, str_resultado)

      ' The new OT joins the existing ones, so hours are split over count + 1. For example, 6 h
      ' with 2 existing OTs gives 2 h each.
      Dim dbl_duracion As Double = m_dbl_duracion / (m_dtt_otsreporte.Rows.Count + 1)
      ''''''''''''''''''''''''''''''''''''''''''' CARGA LA ACTIVIDAD EN EL REPORTE
      str_resultado = Reporte.f_str_actualizaReporte(m_int_idreporte, dbl_duracion, m_str_actividades, _
                                                     web.f_int_usuarioActual, m_dat_fechafinal, m_dat_fechainicial, web.f_str_empresaActual, web.f_str_licencia, False)
      Dim dtt_fechaFinal As Date
      ' The new OT's end time is the window start plus the shares of the existing OTs. For
      ' example, 08:00 + 2 h × 2 = 12:00.
      dtt_fechaFinal = m_dat_fechainicial.AddHours(dbl_duracion * m_dtt_otsreporte.Rows.Count)
      '''''''''''''''''''''''''''''''''''''''''' REPORTE
      If str_resultado = "" Then
            str_resultado = Reporte.f_str_crearReporte(int_documento, obj_reporte, m_str_actividades, _
                                                    False, m_str_tecnicos, dtt_fechaFinal, dbl_duracion, "", web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia)
        End If

        If str_resultado = "" Then
            str_resultado = Reporte.f_str_cambiarEstado(int_documento, enu_estadosDocumento.CUR.ToString, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia)
        End If
      Return str_resultado
   End Function
   ''' <summary>
   ''' Attaches an existing OT to the report with the same hour split and report steps as creating
   ''' one. It first refuses when the report's expense document is in a state past NUE for the
   ''' Informes type, returning the gastoLegalizado message.
   ''' </summary>
   Private Function f_str_asignarOtReporte(ByVal p_int_ot As Integer) As String
        Dim obj_reporte As New samm_datos.ort_reporteTecnico(m_int_idreporte, web.f_int_usuarioActual)
        Dim obj_documentoGasto As New samm_datos.gas_gasto(New samm_datos.ort_reporteTecnico(m_int_idreporte, web.f_int_clienteAutenticado).a_int_id_gasto, web.f_int_clienteAutenticado)
      Dim str_resultado As String = ""
        Dim dbl_duracion As Double = m_dbl_duracion / (m_dtt_otsreporte.Rows.Count + 1)
        Dim dtt_fechaFinal As Date
      dtt_fechaFinal = m_dat_fechainicial.AddHours(dbl_duracion * m_dtt_otsreporte.Rows.Count)

      ' States are compared by numeric id, so any state id above the NUE id counts as legalized.
      If obj_documentoGasto.a_int_id_estadoTipoDocumento > Documento.f_int_estadoDocumento(enu_estadosDocumento.NUE.ToString, CInt(enu_tiposDocumento.Informes), web.f_str_empresaActual("doc_estadoTipoDocumento")) Then
            str_resultado = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_mensajes.ToString, enu_mensajes.gastoLegalizado.ToString)
      Else
            If str_resultado = "" Then
                str_resultado = Reporte.f_str_asignarOtDetallegastoenReporte(m_int_idreporte, web.f_int_clienteAutenticado, web.f_str_empresaActual, web.f_str_licencia)
            End If
            '''''''''''''''''''''''''''''''''''''''''' ACTUALIZA LA DURACION
            If str_resultado = "" Then
                str_resultado = Reporte.f_str_actualizaReporte(m_int_idreporte, dbl_duracion, m_str_actividades, _
                                                            web.f_int_usuarioActual, m_dat_fechafinal, m_dat_fechainicial, web.f_str_empresaActual, web.f_str_licencia, False)
            End If
            '''''''''''''''''''''''''''''''''''''''''' REPORTE

            If str_resultado = "" Then
                str_resultado = Reporte.f_str_crearReporte(p_int_ot, obj_reporte, m_str_actividades, _
                                                        False, m_str_tecnicos, dtt_fechaFinal, dbl_duracion, "", web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia)
            End If

            If str_resultado = "" Then
                str_resultado = Reporte.f_str_cambiarEstado(p_int_ot, enu_estadosDocumento.CUR.ToString, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia)
            End If
        End If
      Return str_resultado
   End Function
    ''' <summary>
    ''' Finds the tab row whose nombreControl ends with p_str_tab (LIKE '%' + name, with quotes
    ''' doubled), runs the matching loader and stores p_str_tab as the active tab. If several rows
    ''' have a caption, the last one in orden wins; an empty p_str_tab matches every child tab.
    ''' </summary>
    Private Sub s_seleccionarTab(ByVal p_str_tab As String)
        Dim doc_documento_ot As New samm_datos.doc_documento_ot(m_int_idot, web.f_int_usuarioActual)
        Dim dtt_tabsPadre As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CInt(enu_tiposFuncionalidades.Tab).ToString + " and nombreControl='inc_equipo'", , "id,funcionalidad")
        Dim dtv_tabs As New DataView(samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CInt(enu_tiposFuncionalidades.Tab).ToString + " and id_funcionalidad=" + dtt_tabsPadre.Rows(0).Item("id").ToString + " and nombreControl like '%" + Replace(p_str_tab, "'", "''") + "'", "orden", "id,funcionalidad,nombreControl"))
        Dim str_nombreControl As String = ""
        For Each dtr_fila As DataRow In dtv_tabs.ToTable.Rows
            If dtr_fila.Item("funcionalidad") <> "" Then
                str_nombreControl = dtr_fila.Item("nombreControl")
            End If
        Next
        ' Dispatch uses the full control name; for example "fallas" matches row "inc_fallas" and
        ' calls s_cargarfallas with the OT's equipment.
        If str_nombreControl = "inc_tiempos" Then
            s_cargarTiempos()
        End If
        If str_nombreControl = "inc_observaciones" Then
            s_cargaReporteTecnico_equipo(doc_documento_ot.a_int_id_equipo)
        End If
        If str_nombreControl = "ort_variables" Then
            Me.s_cargarAtributos(doc_documento_ot.a_int_id_equipo)
        End If
        If str_nombreControl = "inc_pendientes" Then
            s_cargapendientes()
        End If
        If str_nombreControl = "inc_fallas" Then
            s_cargarfallas(doc_documento_ot.a_int_id_equipo)
        End If
        ' The active tab is stored even when no row matched, so later checks see the requested
        ' name.
        tab_equi.a_str_tabActivo = p_str_tab

    End Sub
    ''' <summary>
    ''' Removes the current OT from the report once the expense check passes, then spreads the hours
    ''' over the remaining OTs. On success the whole control is reloaded; otherwise the message is
    ''' shown.
    ''' </summary>
    Private Sub s_eliminar()
      Dim dbl_duracion As Double = 0.0
      Dim str_resultado As String = ""
      Dim doc_gasto As New samm_datos.gas_gasto(New samm_datos.ort_reporteTecnico(m_int_idreporte, web.f_int_clienteAutenticado).a_int_id_gasto, web.f_int_clienteAutenticado)
      If doc_gasto.a_int_id_estadoTipoDocumento > Documento.f_int_estadoDocumento(enu_estadosDocumento.NUE.ToString, CInt(enu_tiposDocumento.Informes), web.f_str_empresaActual("doc_estadoTipoDocumento")) Then
         str_resultado = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_mensajes.ToString, enu_mensajes.gastoLegalizado.ToString)
      Else
         ' One OT leaves, so hours are split over count − 1; for example, 6 h with 3 OTs gives 3 h
         ' each. With one OT the Double division gives infinity, but that value is not used,
         ' because the update below needs more than one OT.
         dbl_duracion = m_dbl_duracion / (m_dtt_otsreporte.Rows.Count - 1)
         str_resultado = Reporte.f_str_EliminarOTenREporte _
         (m_int_idreporte, m_int_idot, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia, IIf(m_dtt_otsreporte.Rows.Count = 1, True, False))

         If str_resultado = "" AndAlso m_dtt_otsreporte.Rows.Count > 1 Then
            str_resultado = Reporte.f_str_actualizaReporte(m_int_idreporte, dbl_duracion, m_str_actividades, _
                                                           web.f_int_usuarioActual, m_dat_fechafinal, m_dat_fechainicial, web.f_str_empresaActual, web.f_str_licencia, True, False)

         End If
      End If

      If str_resultado = "" Then
         s_enlazar(m_int_idreporte)
      Else
         lbl_mensaje.Text = str_resultado
      End If
   End Sub
#End Region
   ''' <summary>
   ''' Tab clicks load the tab's content only when an OT is selected; the CommandArgument is the tab
   ''' key built in s_cargartabs.
   ''' </summary>
   Protected Sub tab_equi_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tab_equi.Tab
      Dim cmd As New CommandEventArgs(DirectCast(e, CommandEventArgs))

      If m_int_idot > 0 Then

         s_seleccionarTab(CStr(cmd.CommandArgument))
      End If
      cmd = Nothing
   End Sub
   ''' <summary>
   ''' On first load the active tab is cleared, so s_cargartabs picks its default. Tabs are rebuilt
   ''' on every request, because dynamically added LinkButtons must exist again for their postback
   ''' events to fire.
   ''' </summary>
   Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
      If Not IsPostBack Then
         m_bol_inicial = True
         tab_equi.a_str_tabActivo = ""
      Else
         m_bol_inicial = False
      End If
      s_cargartabs()
   End Sub
#Region "metodos sobre escritos de la clase padre"
   ''' <summary>
   ''' Order matters: the base stores the id, the reset hides the sub-controls so the loaders
   ''' rebind, the data load picks the OT and tab, and the permissions are applied last so they
   ''' override the enabled state.
   ''' </summary>
   Public Overrides Sub s_enlazar(ByVal p_id As Integer)
      MyBase.s_enlazar(p_id)
      s_incilizarControles()
        s_cargarEquipos(a_int_idRegistro)
      If m_str_tabDespuesREP <> "" Then
         m_bol_inicial = True
         ' An empty name matches every child tab in s_seleccionarTab, so the last captioned tab in
         ' orden is loaded.
         s_seleccionarTab("")
         m_str_tabDespuesREP = ""
      End If

      s_cambiarestadoControles()

   End Sub
   ''' <summary>
   ''' Sets the active tab from the user's stored tab preference: fallas and tiempos map directly,
   ''' and empty or variables map to variables. With no stored control name it defaults to
   ''' variables.
   ''' </summary>
   Private Sub s_cargarTab()
      Dim str_NombreControlesVisualizados As String = web.f_str_leerPreferencia(enu_preferencias.nombre_control_actual.ToString)
      Dim str_tabs As String = web.f_str_leerPreferencia(enu_preferencias.tabs_seleccionadas.ToString)
      If str_NombreControlesVisualizados <> "" Then
         If str_tabs.Split("|"c).Length <> -1 Then
            Select Case str_tabs
               Case enu_tabsReporte.fallas.ToString
                  tab_equi.a_str_tabActivo = m_enu_tabs.fallas.ToString
               Case enu_tabsReporte.tiempos.ToString
                  tab_equi.a_str_tabActivo = m_enu_tabs.tiempos.ToString
               Case "", enu_tabsReporte.variables.ToString
                  tab_equi.a_str_tabActivo = m_enu_tabs.variables.ToString
            End Select
         End If
      Else
         tab_equi.a_str_tabActivo = m_enu_tabs.variables.ToString
      End If
   End Sub

   ''' <summary>
   ''' The equipment picker is limited to the current OT's branch and excludes that OT's own
   ''' equipment; the OT is read from m_int_idot.
   ''' </summary>
   Private Sub s_enlazarEquipos(ByVal p_int_ot As Integer)
      bus_equipo.a_str_filtroTemporal = "id not in(" + New samm_datos.doc_documento_ot(m_int_idot, -1).a_int_id_equipo.ToString + ") and  id_sucursal=" + New samm_datos.doc_documento_ot(m_int_idot, -1).a_int_id_sucursal.ToString
      bus_equipo.s_enlazar()
   End Sub
   ''' <summary>
   ''' GetPostBackClientHyperlink with event validation registration may only be called during
   ''' rendering, which is why each grid cell's "Select$row" click script is set inside Render.
   ''' </summary>
   Protected Overrides Sub Render(writer As System.Web.UI.HtmlTextWriter)
      MyBase.Render(writer)
      For int_fila As Integer = 0 To grs_otsEquipos.Rows.Count - 1
         For int_columna As Integer = 0 To grs_otsEquipos.Columns.Count - 1
            grs_otsEquipos.Rows(int_fila).Cells(int_columna).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grs_otsEquipos, "Select$" + CStr(int_fila), True)
         Next
      Next
   End Sub
#End Region

#End Region

   ''' <summary>
   ''' The clicked row's command gives the programming id in CommandArgument and the OT id in
   ''' CommandName. The row whose lnk_documento has that CommandName becomes selected.
   ''' </summary>
   Protected Sub grs_otsEquipos_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grs_otsEquipos.RowCommand
      m_int_programacion = CInt(e.CommandArgument)
      m_int_idot = CInt(e.CommandName)
      Dim int_contador As Integer = 0
      For Each grr_fila As GridViewRow In grs_otsEquipos.Rows
         Dim imb_asignar As LinkButton = DirectCast(grr_fila.FindControl("lnk_documento"), LinkButton)
         If e.CommandName = imb_asignar.CommandName Then
            grs_otsEquipos.SelectedIndex = int_contador
         End If
         imb_asignar = Nothing
         int_contador += 1
      Next
      ' Only an active tab that matches none of the known names is replaced, and then only by
      ' variables when the new OT has equipment.
      If tab_equi.a_str_tabActivo <> m_enu_tabs.variables.ToString Then
         If tab_equi.a_str_tabActivo <> m_enu_tabs.reporteTecnico_equipo.ToString Then
            If tab_equi.a_str_tabActivo <> m_enu_tabs.tiempos.ToString Then
               If tab_equi.a_str_tabActivo <> m_enu_tabs.reporteTecnico_equipo.ToString Then
                  If tab_equi.a_str_tabActivo <> m_enu_tabs.pendientes.ToString Then
                     If tab_equi.a_str_tabActivo <> m_enu_tabs.fallas.ToString Then

                        If New samm_datos.doc_documento_ot(m_int_idot, -1).a_int_id_equipo > 0 Then
                           tab_equi.a_str_tabActivo = m_enu_tabs.variables.ToString
                        End If

                     End If
                  End If
               End If
            End If
         End If
      End If

      ' Hiding every sub-control makes the chosen loader bind again for the newly selected OT.
      ort_fallas1.Visible = False
      ort_tiempo1.Visible = False
      ort_pendiente1.Visible = False
      inc_variables.Visible = False
      ort_reporte.Visible = False
      s_cargartabs()
      ' An OT without equipment always opens on tiempos, whatever tab was active.
      If New samm_datos.doc_documento_ot(m_int_idot, -1).a_int_id_equipo = 0 Then
         tab_equi.a_str_tabActivo = m_enu_tabs.tiempos.ToString
      End If
      s_seleccionarTab(tab_equi.a_str_tabActivo)
      s_enlazarEquipos(m_int_idot)
   End Sub

   ''' <summary>
   ''' After equipment is picked, the OT dropdown is filled with a "0" create-OT entry followed by
   ''' that equipment's OTs whose state code is not 'cer' and that are not already in the report.
   ''' Creating is enabled only when equipment is selected.
   ''' </summary>
   Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
      Dim dtt_ots As DataTable = Nothing
      Dim str_otsrep As String = ""
      For Each dts_fila As DataRow In m_dtt_otsreporte.Rows
         If CInt(dts_fila.Item("ot")) > 0 Then
            str_otsrep = str_otsrep & dts_fila.Item("ot") & ","
         End If
      Next
      If str_otsrep <> "" Then
         str_otsrep = str_otsrep.Remove(str_otsrep.LastIndexOf(","), 1)
         ' For example, report OTs 5 and 9 give the prefix " id not in (5,9) and "; entries with
         ' OT 0 are left out.
         str_otsrep = " id not in (" + str_otsrep + ") and "
      End If
      If bus_equipo.ValorSeleccionado > 0 Then


         dtt_ots = samm_datos.doc_documento_ot.f_dttdoc_documento_otes(str_otsrep + " id_equipo= " + bus_equipo.ValorSeleccionado.ToString + " and  doc_documento_ot_id_estadoTipoDocumento in (select id from view_doc_estadoTipodocumento where estadotipoDocumento_codigo<>'cer' ) " _
                                                    , , "id,doc_documento_ot_documento_numero,doc_documento_ot_prefijo", web.f_str_empresaActual)
         bus_tipo_ots.a_str_filtroTemporal = "id_tipoDocumento=" + CInt(enu_tipoServicio.OT).ToString
      End If

      If Not dtt_ots Is Nothing AndAlso dtt_ots.Rows.Count > 0 Then
         drp_ots.Items.Clear()
         drp_ots.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_etiquetas_doc.ToString, enu_etiquetas_doc.crearOt.ToString), "0"))
         For Each dts_fila As DataRow In dtt_ots.Rows
            drp_ots.Items.Add(New ListItem(dts_fila("doc_documento_ot_prefijo") + "-" + dts_fila("doc_documento_ot_documento_numero").ToString, dts_fila("id").ToString))
         Next
         ' The new-OT rows show only while the dropdown is visible and its "0" entry is selected.
         tr_nuevaOt.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
         tr_tipo_ot.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
      Else
         drp_ots.Items.Clear()
         drp_ots.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_etiquetas_doc.ToString, enu_etiquetas_doc.crearOt.ToString), "0"))
         tr_nuevaOt.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
         tr_tipo_ot.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
      End If
      If bus_equipo.ValorSeleccionado = 0 Then
         bti_crearOT.Enabled = False
         tr_nuevaOt.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
         tr_tipo_ot.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
      Else
         bti_crearOT.Enabled = True
         tr_nuevaOt.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
         tr_tipo_ot.Visible = drp_ots.Visible And drp_ots.SelectedValue = 0
      End If
   End Sub

   ''' <summary>
   ''' Choosing the "0" entry shows the new-OT type rows; choosing an existing OT hides them.
   ''' </summary>
   Protected Sub drp_ots_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drp_ots.SelectedIndexChanged
      If CDbl(drp_ots.SelectedValue) = 0 Then
         tr_nuevaOt.Visible = True
         tr_tipo_ot.Visible = True
      Else
         tr_nuevaOt.Visible = False
         tr_tipo_ot.Visible = False
      End If
   End Sub

   ''' <summary>
   ''' A current OT without equipment gets the selected equipment. Otherwise the action follows the
   ''' inputs: a busOts choice moves the programming row to that OT, dropdown "0" creates a new OT,
   ''' any other dropdown value assigns that OT, and an empty dropdown reports otSinSeleccionar. The
   ''' control is always reloaded afterwards.
   ''' </summary>
   Protected Sub bti_crearOT_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_crearOT.Click
      Dim str_resultado As String = ""
      Dim doc_documento_ot As New samm_datos.doc_documento_ot(m_int_idot, web.f_int_usuarioActual)
      If doc_documento_ot.a_int_id > 0 AndAlso doc_documento_ot.a_int_id_equipo = 0 Then
         doc_documento_ot.a_int_id_equipo = bus_equipo.ValorSeleccionado
         str_resultado = doc_documento_ot.f_strActualizar
      Else
         If busOts.ValorSeleccionado > 0 Then
            str_resultado = Reporte.f_str_editarOTenReporte(m_int_programacion, busOts.ValorSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual, web.f_str_licencia)
         ElseIf drp_ots.Items.Count > 0 AndAlso CInt(drp_ots.SelectedValue) = 0 Then ' creacion de nueva ot
            If bus_equipo.ValorSeleccionado > 0 Then
               str_resultado = f_str_crearOTReporte(bus_tipoServicio.ValorSeleccionado, bus_equipo.ValorSeleccionado, Me.a_int_idRegistro, bus_tipo_ots.ValorSeleccionado)
            Else
               ' Creating an OT needs equipment, so the message key equiposinOt is returned
               ' instead.
               str_resultado = "equiposinOt"
            End If
         ElseIf drp_ots.Items.Count > 0 Then
            str_resultado = f_str_asignarOtReporte(CInt(drp_ots.SelectedValue))
         Else
            str_resultado = "otSinSeleccionar"
         End If
      End If


      ' Success clears all selectors. A result like "x|15" is a scheduling clash whose second
      ' segment (15) is passed to f_str_MensajeCruceProgramacion; any other result is used as a
      ' message key.
      If str_resultado = "" Then
         bus_equipo.ValorSeleccionado = 0
         bus_tipoServicio.ValorSeleccionado = 0
         bus_tipo_ots.ValorSeleccionado = 0
         drp_ots.SelectedIndex = -1
         lbl_mensaje.Text = String.Empty
      Else

         If str_resultado.Contains("|") Then
            lbl_mensaje.Text = web.f_str_MensajeCruceProgramacion(CInt(str_resultado.Split("|"c)(1)))
         Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso(enu_archivosRecursos.res_mensajes.ToString, str_resultado)
         End If

      End If
      s_cargarEquipos(a_int_idRegistro)
   End Sub

   ''' <summary>
   ''' Deletion runs the expense check and the hour redistribution in s_eliminar on the current OT.
   ''' </summary>
   Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
      s_eliminar()
   End Sub


End Class
End Namespace
