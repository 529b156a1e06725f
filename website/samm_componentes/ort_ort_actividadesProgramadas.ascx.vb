' Shows the activities of a work order's document items in a TreeView, together with the grouping
' items above them, so the user can tick which activities to program. Page_Load calls s_enlazar on
' every request, using the order id kept in ViewState. s_enlazar calls s_mostrarPlaneadas, which
' builds the item table, the already-programmed table and the first level of the tree. Grouping
' nodes are filled on demand through TreeNodePopulate from that same per-request item table.
' Ticked activity nodes carry values prefixed with "/", and valorSeleccionado turns them into an
' "id@duration" list.
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_componentes
Public Class controles_ort_ort_actividadesProgramadas
    Inherits Componente

    Protected WithEvents lbl_nueActividad As Label
    Protected WithEvents bti_actualizar As LinkButton
    Protected WithEvents Div1 As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents trv_items As TreeView
    Protected WithEvents hdd_actividadDefectoID As HiddenField
    Protected WithEvents lbl_actividadDefecto As Label

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. When it was never set, the getter returns
    ''' Nothing, which converts to 0.
    ''' </summary>
    Public Property a_int_idOt() As Integer
        Get
            Return ViewState("a_int_idOt")
        End Get
        Set(value As Integer)
            ViewState("a_int_idOt") = value
        End Set
    End Property

    ''' <summary>
    ''' A value of 0 or less makes f_dtt_obtenerProgramadas return Nothing, so no activity is
    ''' pre-checked from a programming.
    ''' </summary>
    Public Property a_int_idProgramacion() As Integer
        Get
            Return ViewState("a_int_idProgramacion")
        End Get
        Set(value As Integer)
            ViewState("a_int_idProgramacion") = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by s_enlazar from the loaded order's equipment after each bind.
    ''' </summary>
    Public Property a_int_idEquipo() As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get
        Set(value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property
    ''' <summary>
    ''' Initial checked state for every activity leaf. A programming can still force a leaf to
    ''' checked. When unset it reads as False.
    ''' </summary>
    Public Property a_bol_checkPorDefecto() As Boolean
        Get
            Return ViewState("a_bol_checkPorDefecto")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_checkPorDefecto") = value
        End Set
    End Property


    ''' <summary>
    ''' Built anew on each request and not persisted, so it must be filled before s_crearArbolItems
    ''' or TreeNodePopulate run in the same request.
    ''' </summary>
    Private m_dtt_itemsDocumento As DataTable
    ''' <summary>
    ''' Holds Nothing when no programming id is set.
    ''' </summary>
    Private m_dtt_itemsProgramacion As DataTable

    Private m_obj_equipo As equ_equipo
    Private m_obj_ot As doc_documento_ot

    ''' <summary>
    ''' Tempario id used by the queries in s_crearNodos. It starts at 0.
    ''' </summary>
    Private m_int_idTempario As Integer = 0

    Public ReadOnly Property valorSeleccionado() As String
        Get
            Dim l_str_ids As String = ""
            For Each l_node As TreeNode In trv_items.CheckedNodes
                If l_node.Value.Contains("/") Then
                    l_str_ids &= "," & l_node.Value.Substring(1)
                End If
            Next
            If l_str_ids <> "" Then
                ' Substring(1) drops the leading comma added by the loop, so
                ' f_str_duracionActividades is only called with a non-empty list.
                l_str_ids = f_str_duracionActividades(l_str_ids.Substring(1))
            End If
            Return l_str_ids
        End Get
    End Property

#End Region

    ''' -------------------------------------------------------
    ''' <summary>
    ''' Configura el control
    ''' </summary>
    ''' <param name="p_id">Llave de la OT</param>
    ''' 
    ''' <remarks>
    ''' Modificación:  15-ene-2014
    ''' </remarks>
    ''' -------------------------------------------------------
    Public Overrides Sub s_enlazar(p_id As Integer)
        ' The application version is appended as a query string, so a new version loads a fresh
        ' script instead of a cached one.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/Interfaz/arbol.js?" & samm_logica.Aplicacion.f_str_version)
        s_inicializarcontroles()
        Dim l_int_terceroAutenticado = Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        MyBase.s_enlazar(p_id)
        ' Clearing after the base bind makes each call start from an empty tree.
        trv_items.Nodes.Clear()

        ' A provider only gets the tree when the authenticated third party is the order's
        ' provider. Otherwise the tree stays empty after the Clear above.
        If Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
            If (m_obj_ot Is Nothing) Then
                m_obj_ot = New doc_documento_ot(a_int_idOt, -1)
            End If
            If (l_int_terceroAutenticado = m_obj_ot.a_int_id_tercero_proveedor) Then
                s_mostrarPlaneadas()
            End If
        Else
            If (m_obj_ot Is Nothing) Then
                m_obj_ot = New doc_documento_ot(a_int_idOt, -1)
            End If
            s_mostrarPlaneadas()
        End If

        ' Runs for both roles and relies on m_obj_ot having been loaded in either branch.
        a_int_idEquipo = m_obj_ot.a_int_id_equipo
        trv_items.ExpandAll()

    End Sub

    ''' <summary>
    ''' Adds one child per distinct system among the top-level (parentless) tempario details of the
    ''' catalog whose id is p_node.Value. Each child's value is the system id, and the child is set
    ''' to be populated on demand.
    ''' </summary>
    Public Sub s_crearNodosSistemas(p_node As TreeNode)

        Dim l_dtt_tempario As DataTable = Nothing
        l_dtt_tempario = cat_detalleTempario.f_dttcat_detalleTemparios("[cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=" & enu_cat_tipoCatalogo.TEMPARIO & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & p_node.Value, "id_Sistema", "Distinct id_Sistema", samm_web.web.f_str_empresaActual("cat_detalleTempario"))


        For Each l_rowView As DataRow In l_dtt_tempario.Rows
            Dim l_treenode As New TreeNode(HttpUtility.HtmlEncode(New cat_sistema(l_rowView("id_Sistema"), -1).a_str_sistema), l_rowView("id_Sistema"))

            ' An empty system name gets the resource text. Names over 53 characters are cut, and
            ' the tooltip keeps the full name, decoded because the text was HTML-encoded.
            If l_treenode.Text = "" Then
                l_treenode.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "noSistema")
            ElseIf l_treenode.Text.Length > 53 Then
                l_treenode.ToolTip = HttpUtility.HtmlDecode(l_treenode.Text)
                l_treenode.Text = Left(l_treenode.Text, 53)
            End If

            l_treenode.SelectAction = TreeNodeSelectAction.Expand
            l_treenode.PopulateOnDemand = True
            p_node.ChildNodes.Add(l_treenode)
            l_treenode.ExpandAll()
        Next
    End Sub

    ''' <summary>
    ''' Lists the top-level tempario activities for m_int_idTempario under a system node. For ORT
    ''' documents it filters by the system in p_node.Value, and when the equipment has a version it
    ''' keeps only details active for that version. Other document types filter only by tempario.
    ''' Each node value is "catalogId@duration", taken from cantidadTropicalizada.
    ''' </summary>
    Public Sub s_crearNodos(p_node As TreeNode)
        Dim l_treenode As TreeNode

        If a_int_idOt > 0 Then
            m_obj_ot = New doc_documento_ot(a_int_idOt, -1)
            Dim l_dtt_tempario As DataTable = Nothing

            If m_obj_ot.a_int_id_tipodocumento() = enu_documento_tipo.ORT Then
                m_obj_equipo = New equ_equipo(m_obj_ot.a_int_id_equipo, samm_web.web.f_int_usuarioActual)
                If m_obj_equipo.a_int_id_versionEquipo <> 0 Then
                    l_dtt_tempario = cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & p_node.Value & "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3) and id in(select id_detalleTempario from cat_versionEquipo_detalleTempario where active=1 and id_versionEquipo=" & m_obj_equipo.a_int_id_versionEquipo & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & m_int_idTempario, "", "id_catalogo as id,cantidadTropicalizada as duracion", samm_web.web.f_str_empresaActual("cat_detalleTempario"))

                Else
                    l_dtt_tempario = cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & p_node.Value & "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3) and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & m_int_idTempario, "", "id_catalogo as id,cantidadTropicalizada as duracion", samm_web.web.f_str_empresaActual("cat_detalleTempario"))

                End If

            Else
                l_dtt_tempario = cat_detalleTempario.f_dttcat_detalleTemparios("id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & m_int_idTempario, "", "id_catalogo as id,cantidadTropicalizada as duracion", samm_web.web.f_str_empresaActual("cat_detalleTempario"))
            End If

            For Each l_rowView As DataRow In l_dtt_tempario.Rows
                l_treenode = New TreeNode(HttpUtility.HtmlEncode(New cat_catalogo(l_rowView("id"), -1).a_str_catalogo), l_rowView("id") & "@" & l_rowView("duracion"))

                ' Names over 47 characters are cut, with the full decoded text kept in the
                ' tooltip.
                If l_treenode.Text.Length > 47 Then
                    l_treenode.ToolTip = HttpUtility.HtmlDecode(l_treenode.Text)
                    l_treenode.Text = Left(l_treenode.Text, 47)
                End If

                l_treenode.SelectAction = TreeNodeSelectAction.None
                p_node.ChildNodes.Add(l_treenode)
            Next

            ' The placeholder has value -1 and no checkbox, so an empty system shows a message
            ' that cannot be ticked.
            If l_dtt_tempario.Rows.Count = 0 Then
                l_treenode = New TreeNode(Resources.res_controles.noActividades, -1)
                l_treenode.SelectAction = TreeNodeSelectAction.None
                l_treenode.ShowCheckBox = False
                p_node.ChildNodes.Add(l_treenode)
            End If
        End If

    End Sub



    Public Function f_str_duracionActividades(p_ids As String) As String
        Dim l_str_resultado As String = ""

        Dim l_actividad As cat_catalogo_actividad
        For Each l_str_id As String In p_ids.Split(",")
            Dim l_int_id As Integer = l_str_id
            l_actividad = New cat_catalogo_actividad(l_int_id, -1)
            l_str_resultado &= "|" & l_actividad.a_int_id & "@" & l_actividad.a_dbl_duracionEstimada
        Next

        If l_str_resultado <> "" Then
            ' Strips the leading "|" left by the loop.
            l_str_resultado = l_str_resultado.Substring(1)
        End If

        Return l_str_resultado
    End Function

    ''' <summary>
    ''' Adds to p_treenodes the rows of m_dtt_itemsDocumento whose id_superior equals
    ''' p_int_idSuperior. Rows with id_catalogo &gt; 0 become checkable leaves valued "/" plus the
    ''' catalog id. Other rows become grouping nodes valued with the item id, whose children come
    ''' back through this method via TreeNodePopulate.
    ''' </summary>
    Private Sub s_crearArbolItems(ByRef p_treenodes As TreeNodeCollection, p_int_idSuperior As Integer)
        Dim l_obj_item As TreeNode
        If (a_int_idOt > 0) Then
            m_obj_ot = New doc_documento_ot(a_int_idOt, -1)
            Dim l_dvw_items As New DataView(m_dtt_itemsDocumento)
            Dim l_dvw_itemsProg As DataView = Nothing
            If Not m_dtt_itemsProgramacion Is Nothing Then
                l_dvw_itemsProg = New DataView(m_dtt_itemsProgramacion)
            End If


            If Not m_dtt_itemsDocumento Is Nothing Then
                l_dvw_items.RowFilter = "id>0 and id_superior=" & p_int_idSuperior
                ' The tree is hidden when the top level has no rows. s_mostrarPlaneadas resets the
                ' style at its start.
                If (p_int_idSuperior = 0 And l_dvw_items.ToTable.Rows.Count = 0) Then
                    trv_items.Attributes("style") = "display:none"
                End If

            End If

            For i As Integer = 0 To l_dvw_items.Count - 1 Step 1
                l_obj_item = New TreeNode()
                l_obj_item.ShowCheckBox = True
                If l_dvw_items(i)("id_catalogo") > 0 Then


                    Dim l_str_texto As String = HttpUtility.HtmlEncode(l_dvw_items(i)("cantidadPlaneado") & " - " & l_dvw_items(i)("item"))
                    ' The urgent style takes precedence over the executed style. For example, a
                    ' non-urgent item planned 2 with 1 executed renders "<span class='lblActRep'>2
                    ' - name</span>".
                    If CBool(l_dvw_items(i)("esUrgente")) = True Then
                        l_obj_item.Text = "<span STYLE='color: green;font-weight: bold;'>" & l_str_texto & "</span>"
                    Else
                        If (l_dvw_items(i)("cantidadEjecutado") > 0) Then
                            l_obj_item.Text = "<span class='lblActRep'>" & l_str_texto & "</span>"
                        Else
                            l_obj_item.Text = l_str_texto
                        End If

                    End If
                    l_obj_item.Value = "/" & l_dvw_items(i)("id_catalogo")
                    l_obj_item.SelectAction = TreeNodeSelectAction.None

                    l_obj_item.Checked = a_bol_checkPorDefecto

                    ' The default flag is applied first, and then the leaf is forced to checked if
                    ' its catalog id is in the programming. A programming can only add checks and
                    ' never clears the default.
                    If Not m_dtt_itemsProgramacion Is Nothing Then
                        l_dvw_itemsProg.RowFilter = "id_catalogo = " & l_dvw_items(i)("id_catalogo")
                        If Not l_dvw_itemsProg Is Nothing AndAlso l_dvw_itemsProg.ToTable.Rows.Count > 0 Then
                            l_obj_item.Checked = True
                        End If
                    End If


                Else
                    l_obj_item.Text = HttpUtility.HtmlEncode(l_dvw_items(i)("item"))
                    l_obj_item.Value = l_dvw_items(i)("id")
                    l_obj_item.SelectAction = TreeNodeSelectAction.Expand
                    l_obj_item.PopulateOnDemand = True
                    ' Expanding a populate-on-demand node makes the TreeView raise
                    ' TreeNodePopulate for it, which builds the next level.
                    l_obj_item.Expand()

                End If

                ' The 79-character limit applies to the text including any span markup. The
                ' tooltip removes the lblActRep tags and decodes the rest.
                If l_obj_item.Text.Length > 79 Then
                    l_obj_item.ToolTip = HttpUtility.HtmlDecode(Replace(Replace(l_obj_item.Text, "<span class='lblActRep'>", ""), "</span>", ""))
                    l_obj_item.Text = Left(l_obj_item.Text, 79)
                End If

                p_treenodes.Add(l_obj_item)
            Next
        End If


    End Sub



    ''' <summary>
    ''' Keeps the order's items with catalog id &gt; 0 whose subtype belongs to the TEMPARIO catalog
    ''' type, plus each one's chain of ancestors, so every activity can be reached from the tree's
    ''' top level. Requires m_obj_ot to be loaded.
    ''' </summary>
    Private Function f_dtt_crearDatatableEstructuraActividadesenItem() As DataTable
        Dim l_dtt_actividades As New DataTable
        Dim l_arr_tipoSubtipo() As String
        ' Subtype ids come back as strings, which is why the row's subtype is compared with
        ' ToString.
        l_arr_tipoSubtipo = Miscelanea.f_str_campoToComas(cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("id_tipoCatalogo=" & enu_cat_tipoCatalogo.TEMPARIO, "", "id", samm_web.web.f_str_empresaActual("cat_subtipoCatalogo")), "id", ",").Split(",")
        Dim l_array_itemsAgregados As New ArrayList
        Dim l_itemSuperior As doc_itemDocumento

        Dim l_dtt_items As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id>0 and id_documento=" & m_obj_ot.a_int_id(), "", "id,itemdocumento as item,id_itemDocumento_superior as id_superior,id_catalogo,cantidadEjecutado,cantidadPlaneado,cat_catalogo_id_subtipocatalogo as id_subtipoCatalogo,esUrgente", samm_web.web.f_str_empresaActual("doc_itemdocumento"))

        l_dtt_actividades.Columns.Add("item", GetType(String))
        l_dtt_actividades.Columns.Add("id", GetType(Integer))
        l_dtt_actividades.Columns.Add("id_superior", GetType(Integer))
        l_dtt_actividades.Columns.Add("id_catalogo", GetType(Integer))
        l_dtt_actividades.Columns.Add("cantidadEjecutado", GetType(Double))
        l_dtt_actividades.Columns.Add("cantidadPlaneado", GetType(Double))
        l_dtt_actividades.Columns.Add("esUrgente", GetType(Double))
        Dim l_dtr As DataRow
        For Each l_row As DataRow In l_dtt_items.Rows
            If (l_row("id_catalogo") > 0 And (Array.IndexOf(l_arr_tipoSubtipo, l_row("id_subtipocatalogo").ToString) <> -1)) Then
                l_dtr = l_dtt_actividades.NewRow
                l_dtr("item") = l_row("item")
                l_dtr("id") = l_row("id")
                l_dtr("id_superior") = l_row("id_superior")
                l_dtr("id_catalogo") = l_row("id_catalogo")
                l_dtr("cantidadEjecutado") = l_row("cantidadEjecutado")
                l_dtr("cantidadPlaneado") = l_row("cantidadPlaneado")
                l_dtr("esUrgente") = l_row("esUrgente")
                l_dtt_actividades.Rows.Add(l_dtr)
                ' Records the ids already in the result. The ancestor climb stops at the first
                ' ancestor already present, so shared parents appear once. Example: activities 30
                ' and 31 sit under 20, which sits under top-level 10. The first adds 30, 20 and
                ' 10; the second adds only 31.
                l_array_itemsAgregados.Add(l_row("id"))

                While (Not l_array_itemsAgregados.Contains(l_row("id_superior")) And l_row("id_superior") > 0)
                    l_itemSuperior = New doc_itemDocumento(l_row("id_superior"), -1)
                    l_dtr = l_dtt_actividades.NewRow
                    l_dtr("item") = l_itemSuperior.a_str_itemDocumento
                    l_dtr("id") = l_itemSuperior.a_int_id
                    l_dtr("id_superior") = l_itemSuperior.a_int_id_itemDocumento_superior
                    l_dtr("id_catalogo") = l_itemSuperior.a_int_id_catalogo
                    l_dtr("cantidadEjecutado") = l_itemSuperior.a_dbl_cantidadEjecutado
                    l_dtr("cantidadPlaneado") = l_itemSuperior.a_dbl_cantidadPlaneado
                    l_dtr("esUrgente") = l_itemSuperior.a_bol_esUrgente
                    l_dtt_actividades.Rows.Add(l_dtr)
                    l_array_itemsAgregados.Add(l_itemSuperior.a_int_id)
                    ' Rewrites the source row's id_superior to move one level up. The activity's
                    ' result row was copied before the loop, so it keeps its real parent.
                    l_row("id_superior") = l_itemSuperior.a_int_id_itemDocumento_superior

                End While

            End If

        Next
        Return l_dtt_actividades
    End Function


    ''' -------------------------------------------------------
    ''' <summary>
    ''' Muestra las actividades planeadas para la ot
    ''' </summary>
    ''' 
    ''' <remarks>
    ''' Creación:  15-ene-2014
    ''' </remarks>
    ''' -------------------------------------------------------
    Private Sub s_mostrarPlaneadas()
        ' The link built at the end reads m_obj_ot, so a_int_idOt must be set and the order loaded
        ' before this runs.
        Dim l_int_terceroAutenticado = Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        trv_items.Attributes("onclick") = "javascript:HandleCheckbox(event)"
        ' Clears any display:none left by s_crearArbolItems on an earlier build in this request.
        trv_items.Attributes("style") = "display:"

        trv_items.Nodes.Clear()
        If Not a_int_idOt = 0 Then
            m_obj_ot = New doc_documento_ot(a_int_idOt, -1)
        End If

        Dim l_trcNodes As TreeNodeCollection
        If trv_items.Nodes.Count = 0 Then

            'CARGAR ITEMS PLANEADOS
            trv_items.Nodes.Add(New TreeNode(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))

            ' A provider who is not the order's provider gets no item table.
            If Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
                If Not m_obj_ot Is Nothing AndAlso (l_int_terceroAutenticado = m_obj_ot.a_int_id_tercero_proveedor) Then
                    m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
                End If
            Else
                m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
            End If

            ' The programmed table must exist before s_crearArbolItems, because the pre-checks
            ' read it.
            m_dtt_itemsProgramacion = f_dtt_obtenerProgramadas()

            l_trcNodes = trv_items.Nodes(0).ChildNodes
            ' The first level is built with id_superior 0 under the root node "00".
            s_crearArbolItems(l_trcNodes, 0)

        Else

            trv_items.Nodes.Add(New TreeNode(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            If Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
                If Not m_obj_ot Is Nothing AndAlso (l_int_terceroAutenticado = m_obj_ot.a_int_id_tercero_proveedor) Then
                    m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
                End If
            Else
                m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
                m_dtt_itemsProgramacion = f_dtt_obtenerProgramadas()
            End If
            m_dtt_itemsProgramacion = f_dtt_obtenerProgramadas()
            l_trcNodes = trv_items.Nodes(0).ChildNodes
            s_crearArbolItems(l_trcNodes, 0)

        End If

        ' The link opens this order's item-document page in a new window, labelled with the
        ' "planearNueva" resource.
        lbl_actividadDefecto.Visible = False
        trv_items.ExpandAll()
        bti_actualizar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "actualizar")
        lbl_nueActividad.Text = "<a class='lnk' target='_blank' href='../doc/itemDocumento.aspx?d=" & m_obj_ot.a_int_id & "'>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "planearNueva") & "</a>"

        lbl_nueActividad.Visible = True
    End Sub

    Private Sub s_inicializarcontroles()
        Div1.Visible = True
        trv_items.Visible = True
        lbl_nueActividad.Visible = True
    End Sub


    ''' <summary>
    ''' Returns the programming with id a_int_idProgramacion plus the rows whose id_programacion
    ''' points to it, grouped per activity, with cantidadPlaneado fixed at 0. s_crearArbolItems only
    ''' uses its id_catalogo.
    ''' </summary>
    Private Function f_dtt_obtenerProgramadas() As DataTable
        Dim l_dtt_actividades As DataTable = Nothing

        If (a_int_idProgramacion > 0) Then

            l_dtt_actividades = ort_programacion.f_dttort_programaciones("id=" & Me.a_int_idProgramacion & " or id_programacion=" & Me.a_int_idProgramacion & " )group by ([id_catalogo.actividad]),([cat_catalogo.actividad_catalogo.actividad]),  (duracion),(id ", "", " distinct [id_catalogo.actividad] as 'id_catalogo' ,duracion,id, [cat_catalogo.actividad_catalogo.actividad] as 'item', 0 as cantidadPlaneado ", samm_web.web.f_str_empresaActual)
        End If

        Return l_dtt_actividades


    End Function

    Public Event Seleccionar As EventHandler
#Region "Manejadores de Eventos"

    Protected Sub trv_items_TreeNodePopulate(sender As Object, e As TreeNodeEventArgs) Handles trv_items.TreeNodePopulate
        Dim l_nodes As TreeNodeCollection
        ' Grouping nodes carry plain item ids. The "/" branch reads the catalog id after the
        ' slash.
        If e.Node.Value.Contains("/") Then
            l_nodes = e.Node.ChildNodes
            s_crearArbolItems(l_nodes, CInt(e.Node.Value.Substring(1)))
        Else
            l_nodes = e.Node.ChildNodes

            s_crearArbolItems(l_nodes, CInt(e.Node.Value))

        End If


    End Sub
    ''' <summary>
    ''' Rebinds on every request, postbacks included, using the id kept in ViewState. This rebuilds
    ''' the tree and the per-request tables each time.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_enlazar(a_int_idOt)

    End Sub


    ''' <summary>
    ''' Rebuilds the tree again after Page_Load's bind so it shows the current data.
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As EventArgs) Handles bti_actualizar.Click
        s_mostrarPlaneadas()
    End Sub

#End Region

End Class
End Namespace
