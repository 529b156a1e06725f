' Prepares the work-order report page. It decides whether the current user may save and sign the
' report, shows the sections named in a per-company configuration parameter, and loads each listed
' section's data: technicians scheduled for the day, checklists, and attribute options for
' dropdowns and checkbox lists. Page state lives in ViewState-backed properties, so values survive
' postbacks. s_mostrarsecciones and s_cargarsecciones read the same parameter; the first sets
' section visibility and the second fills data for the same list. The work order comes from the
' idot query value, and idProgramacion and prog are other ways to reach technicians.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports Newtonsoft.Json


Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX
    ''' <summary>
    ''' Each property below stores its value in ViewState under a string key. The getter returns the
    ''' raw object and relies on implicit conversion, so a key that was never set gives Nothing.
    ''' Nothing converts to 0 for the Integer properties and to False for the Boolean ones.
    ''' </summary>
    Private Property a_str_conVal As String
        Get
            Return ViewState("a_str_conVal")
        End Get
        Set(ByVal p_Value As String)
            ViewState("a_str_conVal") = p_Value
        End Set
    End Property

    Private Property a_str_valores As String
        Get
            Return ViewState("a_str_valores")
        End Get
        Set(ByVal p_Value As String)
            ViewState("a_str_valores") = p_Value
        End Set
    End Property
    Private Property a_str_valoresIngre As String
        Get
            Return ViewState("a_str_valoresIngre")
        End Get
        Set(ByVal p_Value As String)
            ViewState("a_str_valoresIngre") = p_Value
        End Set
    End Property
    ''' <summary>
    ''' DataTable values kept here are serialized into ViewState with the page, so large tables make
    ''' every postback larger.
    ''' </summary>
    Private Property a_dtt_valoresAnte As DataTable
        Get
            Return ViewState("a_dtt_valoresAnte")
        End Get
        Set(ByVal p_Value As DataTable)
            ViewState("a_dtt_valoresAnte") = p_Value
        End Set
    End Property
    Private Property a_equ_equipo As equ_equipo
        Get
            Return ViewState("a_equ_equipo")
        End Get
        Set(ByVal p_Value As equ_equipo)
            ViewState("a_equ_equipo") = p_Value
        End Set
    End Property
    Private Property cbl_checkTemp As CheckBoxList
        Get
            Return ViewState("cbl_checkTemp")
        End Get
        Set(ByVal p_Value As CheckBoxList)
            ViewState("cbl_checkTemp") = p_Value
        End Set
    End Property
    Private Property cbl_checkTempAll As CheckBoxList
        Get
            Return ViewState("cbl_checkTempAll")
        End Get
        Set(ByVal p_Value As CheckBoxList)
            ViewState("cbl_checkTempAll") = p_Value
        End Set
    End Property
    Private Property str_selectedAllItem As String
        Get
            Return ViewState("str_selectedAllItem")
        End Get
        Set(ByVal p_Value As String)
            ViewState("str_selectedAllItem") = p_Value
        End Set
    End Property
    Private Property str_selectedItem As String
        Get
            Return ViewState("str_selectedItem")
        End Get
        Set(ByVal p_Value As String)
            ViewState("str_selectedItem") = p_Value
        End Set
    End Property
    Private Property dpl_trabajos As (String, String)
        Get
            Return ViewState("dpl_trabajos")
        End Get
        Set(ByVal p_Value As (String, String))
            ViewState("dpl_trabajos") = p_Value
        End Set
    End Property
    Private Property dpl_recomendaciones As (String, String)
        Get
            Return ViewState("dpl_recomendaciones")
        End Get
        Set(ByVal p_Value As (String, String))
            ViewState("dpl_recomendaciones") = p_Value
        End Set
    End Property
    Private Property dpl_compromisos As (String, String)
        Get
            Return ViewState("dpl_compromisos")
        End Get
        Set(ByVal p_Value As (String, String))
            ViewState("dpl_compromisos") = p_Value
        End Set
    End Property
    Private Property dpl_diagnostico As (String, String)
        Get
            Return ViewState("dpl_diagnostico")
        End Get
        Set(ByVal p_Value As (String, String))
            ViewState("dpl_diagnostico") = p_Value
        End Set
    End Property
    Public Property m_str_identificador As String
        Get
            Return ViewState("m_str_identificador")
        End Get
        Set(ByVal p_Value As String)
            ViewState("m_str_identificador") = p_Value
        End Set
    End Property
    Public Property m_str_urlApi As String
        Get
            Return ViewState("m_str_urlApi")
        End Get
        Set(ByVal p_Value As String)
            ViewState("m_str_urlApi") = p_Value
        End Set
    End Property
    ''' <summary>
    ''' The key is a_str_parametrosLinkBarra, not the property's own name, so any code that reads
    ''' that ViewState key directly shares this value.
    ''' </summary>
    Public Property a_str_parametrosLink As String
        Get
            Return ViewState("a_str_parametrosLinkBarra")
        End Get
        Set(ByVal p_Value As String)
            ViewState("a_str_parametrosLinkBarra") = p_Value
        End Set
    End Property
    Private Property m_int_controlTiempo As Integer
        Get
            Return ViewState("m_int_controlTiempo")
        End Get
        Set(ByVal p_Value As Integer)
            ViewState("m_int_controlTiempo") = p_Value
        End Set
    End Property
    Private Property t_int_componente As Integer
        Get
            Return ViewState("t_int_componente")
        End Get
        Set(ByVal p_Value As Integer)
            ViewState("t_int_componente") = p_Value
        End Set
    End Property
    Private Property t_bol_primercambio As Boolean
        Get
            Return ViewState("t_bol_primercambio")
        End Get
        Set(ByVal p_Value As Boolean)
            ViewState("t_bol_primercambio") = p_Value
        End Set
    End Property
    Private Property t_dtt_estadoanterior As DataTable
        Get
            Return ViewState("t_dtt_estadoanterior")
        End Get
        Set(ByVal p_Value As DataTable)
            ViewState("t_dtt_estadoanterior") = p_Value
        End Set
    End Property
    ''' <summary>
    ''' Sets a_bol_puedeeditar and a_bol_esproveedor. When editing is denied, it also shows a
    ''' resource message and disables the save and sign links. The idot document must first be
    ''' editable. After that, only an authenticated provider is checked further; any other user
    ''' keeps edit rights, with esproveedor False.
    ''' </summary>
    Private Sub s_usuariovalidoreportar()
        Dim l_int_idProveedor As Integer
        l_int_idProveedor = web.f_int_proveedorAutenticado()
        ' These defaults apply to every user who is not an authenticated provider flagged as such:
        ' editable, and not a provider.
        a_bol_puedeeditar = True
        a_bol_esproveedor = False
        ' When the document's state forbids editing, every user is blocked, whatever the provider
        ' checks below would decide.
        If (Documento.f_bln_puedeEditar(New doc_documento(Request.QueryString("idot")))) Then
            If (l_int_idProveedor > 0) Then
                Dim l_ter_proveedor As New ter_tercero(l_int_idProveedor)
                If (l_ter_proveedor.a_bol_esProveedor) Then
                    Dim l_doc_doc_documento_ot As doc_documento_ot
                    l_doc_doc_documento_ot = New doc_documento_ot(Request.QueryString("idot"), -1)
                    Dim l_equ_equipo As equ_equipo
                    ' The equipment is loaded from the work order's equipment id. Its own id is
                    ' checked below before its service third party is compared.
                    l_equ_equipo = New equ_equipo(l_doc_doc_documento_ot.a_int_id_equipo, -1)
                    ' In VB, And binds tighter than Or, so this reads as: the work order's
                    ' provider is this provider, or the equipment exists (id above 0) and its
                    ' service third party is this provider. Neither operator short-circuits, so
                    ' both sides are always evaluated. Example: provider 12, work-order provider
                    ' 5, equipment 30 with service third party 12 gives access.
                    If (l_doc_doc_documento_ot.a_int_id_tercero_proveedor = l_int_idProveedor Or l_equ_equipo.a_int_id > 0 And l_equ_equipo.a_int_id_tercero_servicio = l_int_idProveedor) Then
                        a_bol_puedeeditar = True
                        a_bol_esproveedor = True
                    Else
                        a_bol_puedeeditar = False
                        msg_Error.InnerText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "tecnicoproreporte")
                        lnk_guardar.Enabled = False
                        lnk_firmar.Enabled = False
                    End If

                End If
            End If
        Else
            a_bol_puedeeditar = False
            msg_Error.InnerText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estadonoreportar")
            lnk_guardar.Enabled = False
            lnk_firmar.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reads the sections parameter for module ots and the current company. It hides the optional
    ''' sections, then turns on each one named in the list. Some sections also depend on data:
    ''' Horometro needs equipment that tracks an hour meter, and CanalServicio also binds its
    ''' dropdown.
    ''' </summary>
    Private Sub s_mostrarsecciones()
        Dim l_conf_confiConfig As enu_config
        l_conf_confiConfig = enu_config.config_Secciones_Reporte_Trabajo
        Dim l_str_confSeccionesr As String
        l_str_confSeccionesr = Aplicacion.f_str_parametroGeneral(l_conf_confiConfig.ToString, "ots", web.f_str_empresaActual)

        ' Information is always shown. The lines that copy div_tecnicos.Visible run after it was
        ' set False, so all of those sections also start hidden.
        div_info.Visible = True
        div_tecnicos.Visible = False
        div_sugeridos.Visible = False
        div_canalServicio.Visible = False
        div_evaluacion.Visible = False
        div_tarea.Visible = False
        div_chequeo.Visible = div_tecnicos.Visible
        div_tiempos.Visible = div_tecnicos.Visible
        div_variables.Visible = div_tecnicos.Visible
        div_sec_horometro.Visible = False
        div_Estado.Visible = div_tecnicos.Visible
        div_fallas.Visible = div_tecnicos.Visible
        div_gastos.Visible = div_tecnicos.Visible
        Dim l_str_listaSecciones() As String 'Arreglo que almacenara las secciones creadas
        l_str_listaSecciones = l_str_confSeccionesr.Split(", ")

        For i = 0 To l_str_listaSecciones.Length - 1
            ' CType from a string to enu_seccionesReporte goes through the numeric value. The
            ' entries are therefore expected to be section numbers, and a non-numeric entry raises
            ' a cast error.
            Select Case CType(l_str_listaSecciones(i), enu_seccionesReporte)
                Case enu_seccionesReporte.Chequeo
                    div_chequeo.Visible = True
                Case enu_seccionesReporte.Informacion_General
                    div_info.Visible = True
                Case enu_seccionesReporte.Fallas
                    div_fallas.Visible = True
                Case enu_seccionesReporte.Tecnicos
                    div_tecnicos.Visible = True
                Case enu_seccionesReporte.Tiempos
                    div_tiempos.Visible = True
                Case enu_seccionesReporte.Variables
                    div_variables.Visible = True
                Case enu_seccionesReporte.Estado
                    div_Estado.Visible = True
                Case enu_seccionesReporte.Horometro

                    ' Horometro loads the work order's equipment with the current user. The
                    ' section stays hidden when that equipment does not track an hour meter, even
                    ' though the section is listed.
                    Dim doc As New doc_documento_ot(Request.QueryString("idot"), web.f_int_usuarioActual)
                    If Equipo.f_bol_manejaHorometro(doc.a_int_id_equipo, False) Then
                        div_sec_horometro.Visible = True
                    Else
                        div_sec_horometro.Visible = False
                    End If


                Case enu_seccionesReporte.Gastos
                    div_gastos.Visible = True
                Case enu_seccionesReporte.Evaluacion
                    div_evaluacion.Visible = True
                Case enu_seccionesReporte.Tareas
                    div_tarea.Visible = True
                Case enu_seccionesReporte.Compromisos
                    ' Compromisos, Recomendaciones, codigo, Comentario and Diagnostico only switch
                    ' controls on. This method never hides them, so when their section is not
                    ' listed they keep whatever visibility they had before the call.
                    lbl_compromisos.Visible = True
                    txt_compromisos.Visible = True
                    div_defectoCom.Visible = True
                    chb_recordarCompromiso.Visible = True
                Case enu_seccionesReporte.Recomendaciones
                    lbl_recomendaciones.Visible = True
                    txt_recomendaciones.Visible = True
                    div_defectoRec.Visible = True
                    chb_recordarRecomendaciones.Visible = True
                Case enu_seccionesReporte.Sugeridos
                    div_sugeridos.Visible = True
                Case enu_seccionesReporte.CanalServicio
                    div_canalServicio.Visible = True
                    ' The service-channel dropdown is bound here because s_cargarsecciones has no
                    ' case for this section.
                    s_ejecutaCanalServicio()

                Case enu_seccionesReporte.codigo
                    lbl_codigo.Visible = True
                    txt_codigo.Visible = True
                    div_defectoCod.Visible = True
                Case enu_seccionesReporte.Comentario
                    lbl_comentario.Visible = True
                    txt_comentario.Visible = True
                    div_defectoComentario.Visible = True

                Case enu_seccionesReporte.Diagnostico
                    lbl_diagnostico.Visible = True
                    txt_diagnostico.Visible = True


            End Select

        Next

    End Sub

    ''' <summary>
    ''' Runs the data loader for each section in the same parameter list that s_mostrarsecciones
    ''' uses, in list order, so data loads only for listed sections. Technicians come either from
    ''' the programming given in the prog query value or from the day's schedule. The flag makes
    ''' sure the prog link still runs after the loop when Tecnicos is not listed.
    ''' </summary>
    Private Sub s_cargarsecciones()
        Dim l_bol_cargarsecciones As Boolean = True

        Dim l_conf_confiConfig As enu_config
        l_conf_confiConfig = enu_config.config_Secciones_Reporte_Trabajo
        Dim l_str_confSeccionesr As String
        l_str_confSeccionesr = Aplicacion.f_str_parametroGeneral(l_conf_confiConfig.ToString, "ots", web.f_str_empresaActual)

        Dim l_str_listaSecciones() As String 'Arreglo que almacenara las secciones creadas
        l_str_listaSecciones = l_str_confSeccionesr.Split(", ")

        For i = 0 To l_str_listaSecciones.Length - 1
            Select Case CType(l_str_listaSecciones(i), enu_seccionesReporte)
                ' These sections load nothing here. In this method, s_cargar_datos_documentos runs
                ' only under Sugeridos.
                Case enu_seccionesReporte.Recomendaciones, enu_seccionesReporte.Compromisos, enu_seccionesReporte.Diagnostico
                    'Removemos de list, s_cargar_datos_documentos
                Case enu_seccionesReporte.Chequeo
                    s_cargarchequeo()
                Case enu_seccionesReporte.Fallas
                    s_cargarFalla()
                Case enu_seccionesReporte.Tecnicos
                    l_bol_cargarsecciones = False
                    ' A missing prog value comes back as Nothing, which VB string comparison
                    ' treats as equal to an empty string, so it counts as absent.
                    If Request.QueryString("prog") <> "" Then
                        s_enlazarDesdeProgramacion(Request.QueryString("prog"))
                    Else
                        s_cargartecnicos()
                    End If
                Case enu_seccionesReporte.Tiempos
                    ' s_cargartiempos itself calls validarCheck(Nothing), so validarCheck runs
                    ' twice before s_mostrarValoresdeTemparios.
                    s_cargartiempos()
                    validarCheck(Nothing)
                    s_mostrarValoresdeTemparios()
                Case enu_seccionesReporte.Variables
                    s_cargarVariables()
                Case enu_seccionesReporte.Estado
                    s_cargarEquipos()
                Case enu_seccionesReporte.Gastos
                    s_cargarSubCat()
                    s_cargarGastos("")
                Case enu_seccionesReporte.Evaluacion
                    s_cargarEncuesta()
                Case enu_seccionesReporte.Tareas
                    s_cargarTarea()
                Case enu_seccionesReporte.Sugeridos
                    s_ejecutaCatalogos(False)
                    s_cargar_tipo_catalogo()
                    s_cargar_datos_documentos()


            End Select

        Next
        ' The flag is still True only when no Tecnicos entry was in the list. A prog link is then
        ' applied once, even when the technicians section is configured off.
        If (l_bol_cargarsecciones) Then
            If (Request.QueryString("prog") <> "") Then
                s_enlazarDesdeProgramacion(Request.QueryString("prog"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds the active service channels of the user's company, with id as value and canalAtencion
    ''' as text. The placeholder is inserted after DataBind because binding replaces the item list;
    ''' its value 0 means nothing is chosen.
    ''' </summary>
    Private Sub s_ejecutaCanalServicio()
        Dim l_dtt_datos As DataTable = ort_canalAtencion.f_dttort_canalAtenciones("active = 1", "", "id, canalAtencion", web.f_str_empresaUsuario)
        drp_canalServicio.DataSource = l_dtt_datos
        drp_canalServicio.DataTextField = "canalAtencion"
        drp_canalServicio.DataValueField = "id"
        drp_canalServicio.DataBind()
        drp_canalServicio.Items.Insert(0, New ListItem("-Seleccione-", "0"))
    End Sub

    ''' <summary>
    ''' Restores the user's saved group-selection preference for this page, then applies it through
    ''' seleccionarGrupoUsuario. The preference key ends with the page's file name without its
    ''' extension. For a path ending in /reporte.aspx the key is seleccion_grupos_usuario_reporte.
    ''' </summary>
    Private Sub cargarDrptecnicos()
        Dim l_str_nombre As String = HttpContext.Current.Request.Url.AbsolutePath
        Dim l_str_partesArchivo() As String = l_str_nombre.Split("/")
        Dim l_str_ultimoItem() As String = l_str_partesArchivo(l_str_partesArchivo.Length - 1).Split(".")
        Dim l_str_seleccionGruposUsuario() As String = web.f_str_leerPreferencia(enu_preferencias.seleccion_grupos_usuario.ToString & "_" & l_str_ultimoItem(0)).Split(",")
        ' The saved value is comma separated. Its first part is converted to Boolean for the group
        ' checkbox only when there are at least two parts, so True,4 checks it. A value with no
        ' comma leaves the checkbox as it was.
        If (l_str_seleccionGruposUsuario.Length > 1) Then
            chb_grupo.Checked = l_str_seleccionGruposUsuario(0)
        End If
        seleccionarGrupoUsuario()
    End Sub

    ''' <summary>
    ''' Rebuilds a_dtt_tecnicos with columns tecnico and id, fills it with the users scheduled on
    ''' one day, and then binds the grid. The id column joins user name and user id with a bar, e.g.
    ''' tec1|42, so both can be recovered by splitting. The table is never left empty: it falls back
    ''' to the work order's assigned user and then to the current user.
    ''' </summary>
    Private Sub s_cargartecnicos(Optional p_bol_fecha As Boolean = False)
        cargarDrptecnicos()
        a_dtt_tecnicos = New DataTable
        a_dtt_tecnicos.Columns.Add("tecnico")
        a_dtt_tecnicos.Columns.Add("id")

        ' The table was created just above, so its row count is zero and this block runs on every
        ' call, whatever p_bol_fecha says.
        If a_dtt_tecnicos.Rows.Count = 0 Or p_bol_fecha Then
            Dim l_dtt_tecnicos As DataTable
            Dim l_dat_fecha As Date
            Dim l_dat_inicio As String
            ' This truncates to midnight of today. A time of 14:35
            ' becomes 00:00 of the same day. The query then covers [that midnight, next midnight).
            l_dat_fecha = Now.Date
            l_dat_inicio = txt_inicio.Text & " " & txt_horaInicio.Text
            ' The concatenation always contains at least the space. The day therefore switches to
            ' the entered start only when both the start and end date boxes hold text; otherwise
            ' today is used.
            If (Not (String.IsNullOrEmpty(l_dat_inicio)) AndAlso l_dat_inicio <> " " AndAlso txt_inicio.Text <> "" AndAlso txt_fin.Text <> "") Then

                ' Only the date part of the entered start is kept, so the range covers that whole
                ' day rather than starting at the entered hour. CType to Date raises a cast error
                ' for text that cannot be read as a date.
                l_dat_fecha = CType(txt_inicio.Text & " " & txt_horaInicio.Text, Date).Date

            End If
            l_dtt_tecnicos = Nothing

            ' With a work-order id, only active type-3 programmings of that work order that start
            ' within the day are used.
            If (Request.QueryString("idot") > 0) Then
                l_dtt_tecnicos = ort_programacion.f_dttort_programaciones(" desde_fh >=" & Quavavan.f_str_fechaBD_hora(l_dat_fecha) & " and desde_fh<" & Quavavan.f_str_fechaBD_hora(l_dat_fecha.AddDays(1)) & "  and id_tipoprogramacion in (3) and active=1 and [id_documento.ot]= " & CInt(Request.QueryString("idot")), "", "seg_usuario_nombre as nombre ,id_usuario as id,seg_usuario_usuario as usuario", "")
            ElseIf (Request.QueryString("idProgramacion") > 0) Then
                ' Without idot, the type of the programming in idProgramacion decides the filter.
                ' Type 3 narrows to its own work order. Type 2 takes every type-2 programming of
                ' the day, regardless of work order. Any other type takes the day's Individual
                ' programmings.
                Dim CLP_programacion As New ort_programacion(Request.QueryString("idProgramacion"))
                If CLP_programacion.a_int_id_tipoProgramacion = 3 Then
                    l_dtt_tecnicos = ort_programacion.f_dttort_programaciones("[id_documento.ot]=" & CLP_programacion.a_int_id_documento_ot & " and desde_fh >=" & Quavavan.f_str_fechaBD_hora(l_dat_fecha) & " and desde_fh<" & Quavavan.f_str_fechaBD_hora(l_dat_fecha.AddDays(1)) & "  and id_tipoprogramacion=3", "seg_usuario_nombre", "seg_usuario_nombre as nombre ,id_usuario as id,seg_usuario_usuario as usuario", "")
                ElseIf CLP_programacion.a_int_id_tipoProgramacion = 2 Then
                    l_dtt_tecnicos = ort_programacion.f_dttort_programaciones(" desde_fh >=" & Quavavan.f_str_fechaBD_hora(l_dat_fecha) & " and desde_fh<" & Quavavan.f_str_fechaBD_hora(l_dat_fecha.AddDays(1)) & "  and id_tipoprogramacion=2 ", "seg_usuario_nombre", "seg_usuario_nombre as nombre ,id_usuario as id,seg_usuario_usuario as usuario", "")
                Else
                    l_dtt_tecnicos = ort_programacion.f_dttort_programaciones(" desde_fh >=" & Quavavan.f_str_fechaBD_hora(l_dat_fecha) & " and desde_fh<" & Quavavan.f_str_fechaBD_hora(l_dat_fecha.AddDays(1)) & "  and id_tipoprogramacion=" & CInt(enu_tipoProgramacion.Individual), "seg_usuario_nombre", "seg_usuario_nombre as nombre ,id_usuario as id,seg_usuario_usuario as usuario", "")
                End If
            End If

            ' Each returned row becomes one technician row. The name goes to tecnico, and the user
            ' name, a bar and the user id go to id.
            For Each dr As DataRow In l_dtt_tecnicos.Rows
                a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("tecnico") = dr.Item("nombre")

                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id") = dr.Item("usuario") & "|" & dr.Item("id")
            Next

            ' First fallback when the day has no programmings: the document's assigned user, if
            ' one is set (id above 0).
            If a_dtt_tecnicos.Rows.Count = 0 And Request.QueryString("idot") <> "" Then
                Dim l_doc_documento = New doc_documento(Request.QueryString("idot"))
                If l_doc_documento.a_int_id_usuario_asignado > 0 Then
                    Dim usu As New seg_usuario(l_doc_documento.a_int_id_usuario_asignado)
                    a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
                    a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("tecnico") = usu.a_str_nombre

                    a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id") = usu.a_str_usuario & "|" & usu.a_int_id
                End If

            End If

            ' Last fallback, which guarantees the grid shows at least one technician: the
            ' logged-in user.
            If a_dtt_tecnicos.Rows.Count = 0 Then
                Dim usu As New seg_usuario(web.f_int_usuarioActual())
                a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("tecnico") = usu.a_str_nombre
                a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1).Item("id") = usu.a_str_usuario & "|" & usu.a_int_id
            End If

        End If
        s_cargargrillatecnicos()
    End Sub

    ''' <summary>
    ''' Shows the current a_dtt_tecnicos in the grid. It must run after the table is filled, because
    ''' binding reads the rows at that moment.
    ''' </summary>
    Private Sub s_cargargrillatecnicos()
        grd_tecnicos.DataSource = a_dtt_tecnicos
        grd_tecnicos.DataBind()
    End Sub


    ''' <summary>
    ''' Fills the checklist dropdown for the work order's equipment. It prefers, in order:
    ''' checklists already recorded on the work order, then checklists tied to the equipment's
    ''' catalog, then general active checklists not yet recorded. When one is preselected,
    ''' drp_chequeo_SelectedIndexChanged is called directly with Nothing arguments so its items load
    ''' in the same request. a_bol_noexisteChequeo starts True and becomes False only when no
    ''' checklist of any kind can be offered, which also hides the section.
    ''' </summary>
    Private Sub s_cargarchequeo()

        a_bol_noexisteChequeo = True
        Dim doc As New doc_documento_ot(Request.QueryString("idot"))
        Dim l_equ As equ_equipo
        l_equ = New equ_equipo(doc.a_int_id_equipo)
        Dim l_dtt_listachequeoxequipo As DataTable = cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("id_pruebaCheckList in (select id from cat_pruebaCheckList where active=1 ) and active=1 and [id_catalogo.equipo]=" & l_equ.a_int_id_catalogo_equipo, , "id_pruebaCheckList as id_lista,cat_pruebaCheckList_pruebaCheckList as checklist", web.f_str_empresaActual("equ_equipo"))
        Dim l_dtt_listachequeorealizado As DataTable = doc_documento_ot_pruebaCheckList.f_dttdoc_documento_ot_pruebaCheckListes("active=1 and [id_documento.ot] = " & doc.a_int_id & " ", , "id,id_pruebaCheckList,cat_pruebaCheckList_pruebaCheckList", web.f_str_empresaActual())
        ' The subquery leaves out checklists already recorded on this work order, so the general
        ' list offers only unused ones.
        Dim l_dtt_listachequeoCreadogen As DataTable = cat_pruebaCheckList.f_dttcat_pruebaCheckListes("active=1 and id not in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & doc.a_int_id & ")", , "id,pruebaCheckList as lista", web.f_str_empresaActual("cat_pruebaCheckList"))
        'Poner drop chequeo inicialmente    
        If (l_dtt_listachequeorealizado.Rows.Count > 0) Then
            drp_chequeo.DataSource = l_dtt_listachequeorealizado
            drp_chequeo.DataValueField = "id_pruebaCheckList"
            drp_chequeo.DataTextField = "cat_pruebaCheckList_pruebaCheckList"
            drp_chequeo.DataBind()
            drp_chequeo.Items.Insert(0, New ListItem("-Seleccione-", "0"))
            ' One recorded checklist or several lead to the same result: the first recorded row is
            ' selected, the list is flagged to show, and its items load.
            If (l_dtt_listachequeorealizado.Rows.Count = 1) Then
                a_bol_mostrarLista = True
                drp_chequeo.SelectedValue = l_dtt_listachequeorealizado.Rows(0)("id_pruebaCheckList")
                drp_chequeo_SelectedIndexChanged(Nothing, Nothing)
            ElseIf (l_dtt_listachequeorealizado.Rows.Count > 1) Then
                a_bol_mostrarLista = True
                drp_chequeo.SelectedValue = l_dtt_listachequeorealizado.Rows(0)("id_pruebaCheckList")
                drp_chequeo_SelectedIndexChanged(Nothing, Nothing)
            End If
        Else
            ' General checklists are offered only when the equipment's catalog has none. Nothing
            ' is preselected, so the user must pick one.
            If (l_dtt_listachequeoCreadogen.Rows.Count > 0 And l_dtt_listachequeoxequipo.Rows.Count <= 0) Then
                drp_chequeo.DataSource = l_dtt_listachequeoCreadogen
                drp_chequeo.DataValueField = "id"
                drp_chequeo.DataTextField = "lista"
                drp_chequeo.DataBind()
                drp_chequeo.Items.Insert(0, New ListItem("-Seleccione-", "0"))
            ElseIf (l_dtt_listachequeoxequipo.Rows.Count > 0) Then
                drp_chequeo.DataSource = l_dtt_listachequeoxequipo
                drp_chequeo.DataValueField = "id_lista"
                drp_chequeo.DataTextField = "checklist"
                drp_chequeo.DataBind()
                drp_chequeo.Items.Insert(0, New ListItem("-Seleccione-", "0"))
                ' Catalog checklists also preselect their first row, but unlike recorded ones they
                ' leave a_bol_mostrarLista unchanged.
                If (l_dtt_listachequeoxequipo.Rows.Count = 1) Then
                    drp_chequeo.SelectedValue = l_dtt_listachequeoxequipo.Rows(0)("id_lista")
                    drp_chequeo_SelectedIndexChanged(Nothing, Nothing)
                ElseIf (l_dtt_listachequeoxequipo.Rows.Count > 1) Then
                    drp_chequeo.SelectedValue = l_dtt_listachequeoxequipo.Rows(0)("id_lista")
                    drp_chequeo_SelectedIndexChanged(Nothing, Nothing)
                End If
            Else
                ' Reached only when both the catalog list and the unused general list were empty.
                ' It reruns the same general filter, with the column aliases this branch binds to.
                Dim l_dtt_listachequeoCreadogen2 As DataTable = cat_pruebaCheckList.f_dttcat_pruebaCheckListes("active=1 and id not in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & doc.a_int_id & ")", , "id as id_lista,pruebaCheckList as lista", web.f_str_empresaActual("cat_pruebaCheckList"))
                If (l_dtt_listachequeoCreadogen2.Rows.Count > 0) Then
                    drp_chequeo.DataSource = l_dtt_listachequeoCreadogen2
                    drp_chequeo.DataValueField = "id_lista"
                    drp_chequeo.DataTextField = "lista"
                    drp_chequeo.DataBind()
                    drp_chequeo.Items.Insert(0, New ListItem("-Seleccione-", "0"))
                Else
                    div_chequeo.Visible = False
                    a_bol_noexisteChequeo = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills a dropdown with an attribute's options in their orden sequence, with a placeholder of
    ''' value 0 first. A new record (p_int_id 0) with a non-empty default selects the default;
    ''' otherwise the edition value is selected. The chosen value must be 0 or one of the option
    ''' ids, because a list control rejects a selected value it does not contain.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, p_drp As DropDownList, p_str_valordefecto As String, ByVal p_int_id As Integer, ByVal p_str_valorEdicion As String)
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_drp.DataTextField = "opcionatributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, "0"))
        If (Not String.IsNullOrEmpty(p_str_valordefecto)) And p_int_id = 0 Then
            p_drp.SelectedValue = p_str_valordefecto
        Else
            p_drp.SelectedValue = p_str_valorEdicion
        End If
    End Sub
    ''' <summary>
    ''' CheckBoxList version of the same binding: no placeholder, and several items can be checked
    ''' at once. Defaults are comma separated ids, so 4,7 checks options 4 and 7. Edition values are
    ''' bar separated, and an entry holding &amp;&amp; is matched by the text before its first
    ''' &amp;, so 4|7&amp;&amp;extra also checks 4 and 7. Ids with no matching option are ignored,
    ''' and matching is an exact text comparison.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, p_chb As CheckBoxList, p_str_valordefecto As String, ByVal p_int_id As Integer, ByVal p_str_valorEdicion As String)
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataValueField = "id"
        p_chb.DataBind()

        p_chb.Attributes.Add("style", "width:50%;")
        If (Not String.IsNullOrEmpty(p_str_valordefecto)) And p_int_id = 0 Then
            Dim l_lst_valoresDefectos() As String
            l_lst_valoresDefectos = p_str_valordefecto.Split(",")
            For Each l_int_iditem In l_lst_valoresDefectos
                For Each l_item As ListItem In p_chb.Items
                    If l_item.Value = l_int_iditem Then
                        l_item.Selected = True
                    End If
                Next
            Next
        Else
            Dim l_lst_1valoredicion() As String
            l_lst_1valoredicion = p_str_valorEdicion.Split("|")
            For Each l_int_iditem In l_lst_1valoredicion
                For Each l_item As ListItem In p_chb.Items
                    If l_int_iditem.Contains("&&") Then
                        If l_item.Value = l_int_iditem.Split("&")(0) Then
                            l_item.Selected = True
                        End If
                    Else
                        If l_item.Value = l_int_iditem Then
                            l_item.Selected = True
                        End If
                    End If
                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Loading the times section only reruns the checkbox validation, with no sender.
    ''' </summary>
    Private Sub s_cargartiempos()
        validarCheck(Nothing)
    End Sub


    ''' <summary>
    ''' The refresh button of the times section hands the work to s_ajustarTiempos in actualizar
    ''' mode.
    ''' </summary>
    Protected Sub imb_actualizar_Click(sender As Object, e As EventArgs) Handles imb_actualizar.Click
        s_ajustarTiempos("actualizar")
    End Sub
End Class
End Namespace
