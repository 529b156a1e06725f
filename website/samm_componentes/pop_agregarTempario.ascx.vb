' Shows the temparios passed in as a checkable tree and, on accept, writes the checked nodes into
' the document as nested items. Each tempario root may get system children, then catalog-type
' children, then catalog-item leaves; only the system level is built up front, and lower levels
' load on postback through TreeNodePopulate. Each node's level is marked in its value: "|" for a
' tempario, "s" for a system, "t" for a type and "@" for an item. Saving walks the checked nodes
' and records each created item id so descendants attach under their nearest saved ancestor.
' Tempario pricing is kept in parallel lists that the leaf items then share.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica.Aplicacion
Imports samm_logica.Documento
Imports interfaces
Imports website.samm_web
Imports website.Resources
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_doc_pop_agregarTempario
    Inherits Componente

    ''' <summary>
    ''' Running suffix appended to tempario, system and type node values. It is reset to 0 only when
    ''' the tree is rebuilt, and it is not kept in ViewState, so each new request starts it again
    ''' from 0.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' These three lists run in parallel: index k holds a tempario id, that tempario's sale price
    ''' and the sum of its component prices. Entries are added only for facturaTodo temparios, and
    ''' the lists are rebuilt on every save.
    ''' </summary>
    Private m_Vdbl_precioVentaTotales As ArrayList
    Private m_Vdbl_precioVentaTemparios As ArrayList
    Private m_Vint_idTemparios As ArrayList

    ''' <summary>
    ''' These properties keep their values in ViewState so the populate and click postbacks can read
    ''' them; before the first set, the CInt/CStr/CBool conversions of an empty entry give 0,
    ''' Nothing or False.
    ''' </summary>
    Private Property a_int_idItem As Integer
        Set(value As Integer)
            ViewState("a_int_idItem") = value
        End Set
        Get
            Return CInt(ViewState("a_int_idItem"))
        End Get
    End Property

    Private Property a_int_idDocumento As Integer
        Set(value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
        Get
            Return CInt(ViewState("a_int_idDocumento"))
        End Get
    End Property

    Private Property a_str_temparioSeleccionado As String
        Set(value As String)
            ViewState("a_str_temparioSeleccionado") = value
        End Set
        Get
            Return CStr(ViewState("a_str_temparioSeleccionado"))
        End Get
    End Property

    Private Property a_bol_esRequisicion As Boolean
        Set(value As Boolean)
            ViewState("a_bol_esRequisicion") = value
        End Set
        Get
            Return CBool(ViewState("a_bol_esRequisicion"))
        End Get
    End Property

    Private Property a_bol_editaTempario As Boolean
        Set(value As Boolean)
            ViewState("a_bol_editaTempario") = value
        End Set
        Get
            Return CBool(ViewState("a_bol_editaTempario"))
        End Get
    End Property

    ''' <summary>
    ''' The parameter is "idDocumento|idItem|tempario ids", for example "120|45|7,9". The document
    ''' id must be stored first, because the requisition check and the permission check both load
    ''' the document from it.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        trv_detalleTempario.Attributes("onclick") = "javascript:HandleCheckbox(event)"
        a_int_idDocumento = CInt(p_str.Split("|")(0))
        s_establecerRequisicion()
        a_int_idItem = CInt(p_str.Split("|")(1))
        ' The document type and the current role decide whether nodes show checkboxes; without
        ' this permission the click handler checks the whole tree itself.
        a_bol_editaTempario = bol_permisosCheck(New doc_documento(a_int_idDocumento, -1).a_int_id_tipodocumento(), CInt(web.f_str_rolActual()))
        ' The third segment is the comma-separated tempario id list; it is cleaned to integers
        ' before any query is built from it.
        s_crearArbolTempario(p_str.Split("|")(2))
        ' With client script off, expanding a populate-on-demand node posts back to the server,
        ' where TreeNodePopulate fills it.
        Me.trv_detalleTempario.EnableClientScript = False
    End Sub

    Private Sub s_establecerRequisicion()
        Dim t_doc As New doc_documento(a_int_idDocumento, -1)
        a_bol_esRequisicion = t_doc.a_int_id_tipodocumento = enu_tipoDocumento.Requisicion
    End Sub

    ''' <summary>
    ''' Profile 1 skips the lookup. Any other profile needs at least one active row granting the Ver
    ''' command on the control named "doc_documento." plus the document type name, for example
    ''' "doc_documento.Requisicion".
    ''' </summary>
    Private Function bol_permisosCheck(p_enu_tipoDocumento As enu_tipoDocumento, p_int_idPerfil As Integer) As Boolean
        Dim t_bol_tienePermisos As Boolean = True
        If p_int_idPerfil <> 1 Then 'Administrador sin restricciones
            t_bol_tienePermisos = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("active=1 and id_perfil=" & p_int_idPerfil & " and gui_funcionalidad_nombreControl='doc_documento." & p_enu_tipoDocumento.ToString & "' and gui_funcionalidad_nombreComando='" & enu_permisosItemDocumento.Ver.ToString & "'", "id", "id", web.f_str_empresaActual("seg_perfil_funcionalidad")).Rows.Count > 0
        End If
        Return t_bol_tienePermisos
    End Function

    ''' <summary>
    ''' Keeps only the pieces that parse as integers and rejoins them, so " 5, x,12 " becomes
    ''' "5,12"; a Nothing or empty input gives an empty string.
    ''' </summary>
    Private Function f_str_listaEnteros(p_str As String) As String
        Dim t_lst As New List(Of String)
        Dim t_int As Integer
        For Each t_str As String In If(p_str, "").Split(","c)
            If Integer.TryParse(t_str.Trim, t_int) Then t_lst.Add(t_int.ToString)
        Next
        Return String.Join(",", t_lst)
    End Function

    ''' <summary>
    ''' Rebuilds the root level from scratch. The cleaned id list is stored in ViewState because the
    ''' save step later queries the detail and support rows with the same list.
    ''' </summary>
    Private Sub s_crearArbolTempario(p_str_temparios As String)
        Dim t_dtt_temparios As DataTable
        Dim t_node As TreeNode
        p_str_temparios = f_str_listaEnteros(p_str_temparios)
        a_str_temparioSeleccionado = p_str_temparios
        trv_detalleTempario.Nodes.Clear()
        t_dtt_temparios = cat_catalogo_tempario.f_dttcat_catalogo_temparios("active =1   and id in (" & p_str_temparios & ") ", "", "id,[catalogo.tempario] as tempario", web.f_str_empresaActual("cat_catalogo.tempario"))
        Dim t_dtt As DataTable = Nothing
        ' Loads the top-level detail rows of all selected temparios and reports whether any of
        ' them belongs to a real system (id_sistema > 0).
        Dim bl As Boolean = f_bln_crearSistemas(t_dtt, a_str_temparioSeleccionado)
        i = 0
        For Each t_row As DataRow In t_dtt_temparios.Rows
            ' Tempario values look like "7|0": the tempario id, then the running suffix. The "|"
            ' is what the populate and save steps test for.
            t_node = New TreeNode(CStr(t_row("tempario")), t_row("id") & "|" & i)
            t_node.SelectAction = TreeNodeSelectAction.None
            t_node.Checked = True
            t_node.ShowCheckBox = a_bol_editaTempario
            ' Without any systems, type nodes hang straight under the tempario and load on demand;
            ' with systems, the system nodes are added now and load the types themselves.
            If Not bl Then t_node.PopulateOnDemand = True
            t_node.Expand()
            trv_detalleTempario.Nodes.Add(t_node)
            i += 1
        Next
        If bl Then s_crearSistemas(t_dtt)
    End Sub

    ''' <summary>
    ''' Adds one child per distinct system found in the preloaded detail rows of each tempario;
    ''' values look like "3s5", meaning system 3 with suffix 5.
    ''' </summary>
    Private Sub s_crearSistemas(p_dtt As DataTable)
        Dim t_str_idSistema As Integer = -1
        Dim t_tree As TreeNode
        Dim t_dtv As New DataView(p_dtt)
        For Each t_node As TreeNode In trv_detalleTempario.Nodes
            t_dtv.RowFilter = "id_tempario=" & t_node.Value.Split("|")(0)
            ' ToTable(True, ...) gives the distinct system id and name pairs in the query order,
            ' which is tempario, orden, id_sistema.
            For Each t_row As DataRow In t_dtv.ToTable(True, {"id_sistema", "sistema"}).Rows
                ' Skips a row whose system id equals the one just added, so a system is not
                ' repeated back to back for the same tempario. The tracker goes back to -1 after
                ' each tempario.
                If t_str_idSistema <> t_row("id_sistema") Then
                    t_str_idSistema = CInt(t_row("id_sistema"))
                    ' System id 0 holds detail rows with no system; it takes its label from the
                    ' resource text instead of a system name.
                    If t_row("id_sistema") = 0 Then
                        t_tree = New TreeNode(res_etiquetas_cat.noSistema, t_row("id_sistema") & "s" & i)
                    Else
                        t_tree = New TreeNode(CStr(t_row("sistema")), t_row("id_sistema") & "s" & i)
                    End If
                    t_tree.SelectAction = TreeNodeSelectAction.Expand
                    t_tree.PopulateOnDemand = True
                    t_tree.Checked = True
                    t_tree.ShowCheckBox = a_bol_editaTempario
                    t_tree.Expand()
                    t_node.ChildNodes.Add(t_tree)
                    i += 1
                End If
            Next
            t_str_idSistema = -1
        Next
    End Sub

    ''' <summary>
    ''' The table comes back through the ByRef argument so the caller can build system nodes from it
    ''' without running the query again. The filter keeps only rows whose system id is above 0, so
    ''' rows without a system alone give False.
    ''' </summary>
    Private Function f_bln_crearSistemas(ByRef t_dtt As DataTable, p_str_temparios As String) As Boolean
        t_dtt = cat_detalleTempario.f_dttcat_detalleTemparios("active=1 and id_detalleTempario_padre=0 and [id_catalogo.tempario] in(" & p_str_temparios & ")", "[id_catalogo.tempario],orden asc,id_sistema", "id,cat_catalogo_catalogo as item,id_sistema,cat_sistema_sistema as sistema,id_catalogo,[id_catalogo.tempario] as id_tempario,orden", web.f_str_empresaActual("cat_catalogo.tempario"))
        Dim t_dtv As New DataView(t_dtt, "id_sistema>0", "", DataViewRowState.CurrentRows)
        If t_dtv.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The order of the tests matters. Tempario ("|") and system ("s") nodes get catalog-type
    ''' children, and type ("t") nodes get catalog items. Item values ("id@id") match neither test,
    ''' and they are never populate-on-demand.
    ''' </summary>
    Protected Sub trv_detalleTempario_TreeNodePopulate(sender As Object, e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_detalleTempario.TreeNodePopulate
        If e.Node.Value.Contains("s") Or e.Node.Value.Contains("|") Then
            s_crearTiposCatalogo(e.Node)
            Exit Sub
        End If
        If e.Node.Value.Contains("t") Then
            s_crearCatalogo(e.Node)
        End If
    End Sub

    Protected Sub bti_agregarTempario_Click(sender As Object, e As ImageClickEventArgs) Handles bti_agregarTempario.Click
        ' Read-only users see no checkboxes, so every node already in the tree is marked checked
        ' and the whole tempario gets saved.
        If Not a_bol_editaTempario Then s_checkTodoElArbol()
        lbl_mensaje.Text = ""
        s_guardarTempario()
        ' Each save appends whatever text it returns to lbl_mensaje, so any returned text stops
        ' the accept event from being raised.
        If lbl_mensaje.Text = "" Then MyBase.OnAceptar(Me, New CommandEventArgs("tempario", True))
    End Sub

    ''' <summary>
    ''' Turns the checked nodes into document items. Group nodes become items with no catalog, and
    ''' leaves become catalog items under them. Each new item id is stored as "nodeValue@itemId" so
    ''' later nodes can find their parent.
    ''' </summary>
    Private Sub s_guardarTempario()
        Dim t_empresa As String = web.f_str_empresaActual("doc_itemdocumento")
        Dim t_str_markup As String = web.f_str_licencia(True)
        Dim t_int_itemSuperior As Integer = f_int_itemSuperior()
        ' This loads the child detail rows (padre > 0) of the selected temparios; an activity leaf
        ' later adds its own children from it as extra items.
        Dim t_dtt_detalle As DataTable = cat_detalleTempario.f_dttcat_detalleTemparios(" active=1 and [id_catalogo.tempario] in (" & a_str_temparioSeleccionado & ") and id_detalleTempario_padre>0", "orden", "id,id_detalletempario_padre,id_catalogo,cat_catalogo_catalogo as catalogo", t_empresa)
        Dim t_dtv_detalle As New DataView(t_dtt_detalle, "", "", DataViewRowState.CurrentRows)
        Dim t_dtt_soporte As DataTable = cat_soporteActividad.f_dttcat_soporteActividades(" active=1 and id_detalleTempario in (select id from cat_detalleTempario where [id_catalogo.tempario] in (" & a_str_temparioSeleccionado & "))", "", "id,id_detalleTempario,id_cargo,seg_cargo_cargo as cargo,seg_cargo_valorHora as valorHora,duracion as duracionPlaneada", t_empresa)
        Dim t_dtv_soporte As New DataView(t_dtt_soporte, "", "", DataViewRowState.CurrentRows)
        Dim t_vec_items As New ArrayList
        ' The pricing lists are reset here so that each tempario saved in this pass is looked up
        ' by the same index in all three lists.
        m_Vint_idTemparios = New ArrayList
        m_Vdbl_precioVentaTotales = New ArrayList
        m_Vdbl_precioVentaTemparios = New ArrayList
        ' Parents must come before their descendants here, because a descendant can only find its
        ' parent item once that parent has been recorded in t_vec_items.
        For Each t_node As TreeNode In trv_detalleTempario.CheckedNodes
            Dim t_int_superior As Integer = f_int_superior(t_node, t_vec_items)
            ' -1 means no ancestor node was saved, so the item goes under the item chosen when the
            ' popup opened if that item is a grouping item, or at top level (0) otherwise.
            If t_int_superior = -1 Then t_int_superior = t_int_itemSuperior
            ' Tempario, system and type nodes become grouping items; only "catalogId@detailId"
            ' leaves go through f_int_crearItem.
            If t_node.Value.Contains("|") Or t_node.Value.Contains("s") Or t_node.Value.Contains("t") Then
                t_int_superior = f_int_crearItem_SistemaTempario(t_node, t_int_superior, t_str_markup, t_empresa, web.f_int_usuarioActual())
            Else
                t_int_superior = f_int_crearItem(t_node, t_dtv_soporte, t_dtv_detalle, t_int_superior, t_str_markup, t_empresa)
            End If
            t_vec_items.Add(t_node.Value & "@" & CStr(t_int_superior))
        Next
    End Sub

    ''' <summary>
    ''' Only nodes that already exist in the tree are reached; levels that have not been populated
    ''' yet have no nodes to check.
    ''' </summary>
    Private Sub s_checkTodoElArbol()
        For Each t_node As TreeNode In trv_detalleTempario.Nodes
            t_node.Checked = True
            s_checkHijos(t_node)
        Next
    End Sub

    Private Sub s_checkHijos(ByRef p_trn As TreeNode)
        For Each t_node As TreeNode In p_trn.ChildNodes
            t_node.Checked = True
            s_checkHijos(t_node)
        Next
    End Sub

    ''' <summary>
    ''' p_node is either a tempario node or a system node. The tempario id always comes from the
    ''' first ValuePath segment before "|", for example "7|0/3s1" gives 7.
    ''' </summary>
    Private Sub s_crearTiposCatalogo(p_node As System.Web.UI.WebControls.TreeNode)
        Dim t_dttDetalleTempario As DataTable
        Dim t_itemRoot As TreeNode
        Dim t_obj_documento As New doc_documento(a_int_idDocumento, web.f_int_usuarioActual)
        ' A system node value such as "3s1" gives system 3; a tempario node has no "s", so system
        ' 0 is used to match rows with no system.
        Dim t_int_idSistema As Integer = IIf(p_node.Value.Contains("s"), p_node.Value.Split("s")(0), 0)
        ' The document type narrows the detail rows. For a work order whose equipment has a
        ' version, only details linked to that version are used. For a requisition, only catalogs
        ' whose type has afectaInventario = 1 are used.
        If t_obj_documento.a_int_id_tipodocumento = enu_tipoDocumento.ordenTrabajo Then
            Dim t_obj_documentoOT As New doc_documento_ot(a_int_idDocumento, web.f_int_usuarioActual)
            Dim t_obj_equipo As New equ_equipo(t_obj_documentoOT.a_int_id_equipo, web.f_int_usuarioActual)
            If t_obj_equipo.a_int_id_versionEquipo > 0 Then
                ' ordentipo is the lowest orden among the tempario's active details whose catalog
                ' has the same catalog type. It sets the display order of the type nodes.
                t_dttDetalleTempario = cat_detalleTempario.f_dttcat_detalleTemparios("id in(select id_detalleTempario from cat_versionEquipo_detalleTempario where id_versionEquipo=" & t_obj_equipo.a_int_id_versionEquipo & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & p_node.ValuePath.Split("/")(0).Split("|")(0) & " and id_sistema=" & t_int_idSistema & " and active=1", "1", "cat_catalogo_id_subtipoCatalogo as id_subtipo,(select min(det.orden) from cat_detalleTempario  det inner join cat_catalogo cat on cat.id=det.id_catalogo  and det.active =1 inner join cat_subtipocatalogo sub on sub .id=cat .id_subtipoCatalogo  where det.[id_catalogo.tempario]=view_cat_detalletempario.[id_catalogo.tempario] and sub.id_tipocatalogo in (select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) group by  sub.id_tipoCatalogo   ) as ordentipo" & ", (select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) as id_tipocatalogo", web.f_str_empresaActual("cat_detalleTempario"))
            Else
                t_dttDetalleTempario = cat_detalleTempario.f_dttcat_detalleTemparios("id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & p_node.ValuePath.Split("/")(0).Split("|")(0) & " and id_sistema=" & t_int_idSistema, "1", "cat_catalogo_id_subtipoCatalogo as id_subtipo,(select min(det.orden) from cat_detalleTempario  det inner join cat_catalogo cat on cat.id=det.id_catalogo and det.active =1 inner join cat_subtipocatalogo sub on sub .id=cat .id_subtipoCatalogo  where det.[id_catalogo.tempario]=view_cat_detalletempario.[id_catalogo.tempario]  and sub.id_tipocatalogo in (select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) group by  sub.id_tipoCatalogo  ) as ordentipo,(select cat_subtipocatalogo.id_tipocatalogo from cat_subtipocatalogo where cat_subtipocatalogo.id=cat_catalogo_id_subtipocatalogo) as id_tipocatalogo", web.f_str_empresaActual("cat_detalleTempario"))
            End If
        ElseIf t_obj_documento.a_int_id_tipodocumento = enu_tipoDocumento.Requisicion Then
            t_dttDetalleTempario = cat_detalleTempario.f_dttcat_detalleTemparios(" active=1 and id_detalleTempario_padre=0 and id_catalogo in( select id from cat_catalogo where active=1 and id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0 and afectaInventario=1))) and [id_catalogo.tempario]=" & p_node.ValuePath.Split("/")(0).Split("|")(0) & " and id_sistema=" & t_int_idSistema & " ", "1", "cat_catalogo_id_subtipoCatalogo as id_subtipo,(select min(det.orden) from cat_detalleTempario  det inner join cat_catalogo cat on cat.id=det.id_catalogo  and det.active =1 inner join cat_subtipocatalogo sub on sub .id=cat .id_subtipoCatalogo  where det.[id_catalogo.tempario]=view_cat_detalletempario.[id_catalogo.tempario]  and sub.id_tipocatalogo in (select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) group by  sub.id_tipoCatalogo  ) as ordentipo" & ", (select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) as id_tipocatalogo", web.f_str_empresaActual("cat_detalleTempario"))
        Else
            t_dttDetalleTempario = cat_detalleTempario.f_dttcat_detalleTemparios(" active=1 and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & p_node.ValuePath.Split("/")(0).Split("|")(0) & " and id_sistema=" & t_int_idSistema, "1", "cat_catalogo_id_subtipoCatalogo as id_subtipo,(select min(det.orden) from cat_detalleTempario  det inner join cat_catalogo cat on cat.id=det.id_catalogo  and det.active =1inner join cat_subtipocatalogo sub on sub .id=cat .id_subtipoCatalogo  where det.[id_catalogo.tempario]=view_cat_detalletempario.[id_catalogo.tempario]   and sub.id_tipocatalogo in (select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) group by  sub.id_tipoCatalogo ) as ordentipo,(select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) as id_tipocatalogo", web.f_str_empresaActual("cat_detalleTempario"))
        End If
        Dim t_dttSubtipoCatalogo As DataTable
        If t_dttDetalleTempario.Rows.Count > 0 Then
            ' The filter text closes the subtype id list and appends a group by, so the query
            ' returns one row per catalog type, with ordentipo starting at 0.
            t_dttSubtipoCatalogo = cat_subtipoCatalogo.f_dttcat_subtipoCatalogos(" active=1 and id in (" & Miscelanea.f_str_campoToComas(t_dttDetalleTempario, "id_subtipo", ",") & ")) group by (id_tipoCatalogo", "id_tipoCatalogo", "id_tipoCatalogo,0 as ordentipo", web.f_str_empresaActual("cat_subtipoCatalogo"))
            For Each t_row As DataRow In t_dttSubtipoCatalogo.Rows
                ' Copies ordentipo from the first detail row of the same type. Without this step
                ' every type would keep 0 and the sort would not follow the detail order.
                If t_dttDetalleTempario.Select("id_tipocatalogo='" & t_row("id_tipocatalogo") & "'").Length > 0 Then
                    t_row("ordentipo") = t_dttDetalleTempario.Select("id_tipocatalogo='" & t_row("id_tipocatalogo") & "'")(0)("ordentipo")
                End If
            Next
            t_dttSubtipoCatalogo.DefaultView.Sort = "ordentipo asc"
            For Each t_rw As DataRow In t_dttSubtipoCatalogo.DefaultView.ToTable.Rows
                Dim t_obj_tipoCatalogo As New cat_tipoCatalogo(t_rw("id_tipoCatalogo"), -1)
                ' Type values look like "2t4", meaning catalog type 2 with suffix 4;
                ' s_crearCatalogo reads the type id back from the part before "t".
                t_itemRoot = New TreeNode(t_obj_tipoCatalogo.a_str_tipoCatalogo, t_rw("id_tipoCatalogo") & "t" & i)
                t_itemRoot.SelectAction = TreeNodeSelectAction.Expand
                t_itemRoot.ShowCheckBox = True
                t_itemRoot.PopulateOnDemand = True
                t_itemRoot.Checked = True
                t_itemRoot.ShowCheckBox = a_bol_editaTempario
                t_itemRoot.Expand()
                p_node.ChildNodes.Add(t_itemRoot)
                i += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' p_node is a type node. The tempario id comes from the first path segment. The system comes
    ''' from the second segment only if it has an "s": with "7|0/2t4" the second segment is the type
    ''' node itself, so the system is 0.
    ''' </summary>
    Private Sub s_crearCatalogo(p_node As System.Web.UI.WebControls.TreeNode)
        Dim t_obj_documento As New doc_documento(a_int_idDocumento, web.f_int_usuarioActual)
        Dim t_int_tempario As Integer = p_node.ValuePath.Split("/")(0).Split("|")(0)
        Dim t_int_idSistema As Integer = IIf(p_node.ValuePath.Split("/")(1).Contains("s"), p_node.ValuePath.Split("/")(1).Split("s")(0), 0)
        Dim t_dttCatalogo As DataTable
        Dim t_nodo As TreeNode
        ' The same document-type filters are used as for the type level, so an item leaf appears
        ' only if the type level was built from the same set of detail rows.
        If t_obj_documento.a_int_id_tipodocumento = enu_tipoDocumento.ordenTrabajo Then
            Dim t_obj_documentoOT As New doc_documento_ot(a_int_idDocumento, web.f_int_usuarioActual)
            Dim t_obj_equipo As New equ_equipo(t_obj_documentoOT.a_int_id_equipo, web.f_int_usuarioActual)
            If t_obj_equipo.a_int_id_versionEquipo <> 0 Then
                t_dttCatalogo = cat_detalleTempario.f_dttcat_detalleTemparios(" active=1 and id in(select id_detalleTempario from cat_versionEquipo_detalleTempario where active=1 and id_versionEquipo=" & t_obj_equipo.a_int_id_versionEquipo & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & t_int_tempario & " and id_sistema=" & t_int_idSistema, "orden", "id,id_catalogo,cat_catalogo_catalogo as item,cat_catalogo_codigoInventario", web.f_str_empresaActual("cat_detalleTempario"))
            Else
                t_dttCatalogo = cat_detalleTempario.f_dttcat_detalleTemparios(" active=1 and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & t_int_tempario & " and id_sistema=" & t_int_idSistema, "orden", "id,id_catalogo,cat_catalogo_catalogo as item,cat_catalogo_codigoInventario", web.f_str_empresaActual("cat_detalleTempario"))
            End If
        ElseIf t_obj_documento.a_int_id_tipodocumento = enu_tipoDocumento.Requisicion Then
            t_dttCatalogo = cat_detalleTempario.f_dttcat_detalleTemparios(" active=1 and id_detalleTempario_padre=0 and id_catalogo in( select id from cat_catalogo where active=1 and id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0 and afectaInventario=1))) and [id_catalogo.tempario]=" & t_int_tempario & " and id_sistema=" & t_int_idSistema, "orden", "id,id_catalogo,cat_catalogo_catalogo as item,cat_catalogo_codigoInventario", web.f_str_empresaActual("cat_detalleTempario"))
        Else
            t_dttCatalogo = cat_detalleTempario.f_dttcat_detalleTemparios(" active=1 and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & t_int_tempario & " and id_sistema=" & t_int_idSistema, "orden", "id,id_catalogo,cat_catalogo_catalogo as item,cat_catalogo_codigoInventario", web.f_str_empresaActual("cat_detalleTempario"))
        End If
        For Each t_row As DataRow In t_dttCatalogo.Rows
            ' Keeps only the detail rows whose catalog belongs to the type of this node; for
            ' example "2t4" keeps catalogs of type 2.
            If New cat_catalogo(t_row.Item("id_catalogo"), -1).a_int_id_tipoCatalogo = CDbl(p_node.Value.Split("t")(0)) Then
                ' Leaf values are "catalogId@detailId". The tooltip holds the plain item name,
                ' which the save step prefers over the "code - item" text.
                t_nodo = New TreeNode(t_row("cat_catalogo_codigoInventario") & " - " & t_row.Item("item"), t_row("id_catalogo") & "@" & t_row("id"))
                t_nodo.ToolTip = t_row.Item("item")
                t_nodo.SelectAction = TreeNodeSelectAction.None
                t_nodo.ShowCheckBox = a_bol_editaTempario
                t_nodo.Checked = True
                p_node.ChildNodes.Add(t_nodo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates the grouping item for a tempario, system or type node with quantity 1 and no
    ''' catalog. For a tempario it also records the pricing data that its leaf items use later, and
    ''' links the tempario to the document.
    ''' </summary>
    Private Function f_int_crearItem_SistemaTempario(t_node As TreeNode, p_int_idSuperior As Integer, p_uid As String, p_eid As String, p_int_idUsuario As Integer) As Integer
        Dim t_obj_item As New doc_itemDocumento(p_int_idUsuario)
        Dim t_obj_tempario As cat_catalogo_tempario = Nothing
        With t_obj_item
            .a_int_id_documento = a_int_idDocumento
            .a_int_id_itemDocumento_superior = p_int_idSuperior
            .a_str_itemDocumento = IIf(t_node.ToolTip = "", t_node.Text, t_node.ToolTip)
            .a_dbl_cantidadPlaneado = 1
            Dim t_int_documento As Integer
            Dim t_dbl_totalVenta As Double
            If t_node.Value.Contains("|") Then 'Tempario
                t_obj_tempario = New cat_catalogo_tempario(CInt(t_node.Value.Split("|")(0)), -1)
                ' The estimated duration becomes the quantity only when this tempario is the
                ' single checked node and that duration is above 0; otherwise the quantity stays
                ' 1.
                If trv_detalleTempario.CheckedNodes.Count = 1 And trv_detalleTempario.CheckedNodes(0).Value = t_node.Value Then
                    If t_obj_tempario.a_dbl_duracionEstimada > 0 Then .a_dbl_cantidadPlaneado = t_obj_tempario.a_dbl_duracionEstimada
                End If
                t_int_documento = (New doc_documento(a_int_idDocumento, -1)).a_int_id_tipodocumento
                ' Only facturaTodo temparios add entries to the pricing lists; their leaves then
                ' get a share of the tempario price instead of their own price.
                If t_obj_tempario.a_bol_facturaTodo = True Then
                    m_Vint_idTemparios.Add(CType(t_obj_tempario, cat_catalogo).a_int_id)
                    ' The catalog id is set to the tempario only while the price and subtotals are
                    ' worked out; it is reset to 0 before saving, so the stored item has no
                    ' catalog.
                    .a_int_id_catalogo = CType(t_obj_tempario, cat_catalogo).a_int_id
                    t_dbl_totalVenta = f_dbl_cobrar(t_obj_tempario, t_obj_item, t_int_documento, p_uid, p_eid, p_int_idUsuario)
                    .a_dbl_valorUnitarioPlaneado = t_dbl_totalVenta
                    s_calcularSubtotalesTempario(t_obj_item, t_obj_tempario, t_int_documento)
                    .a_int_id_catalogo = 0
                    m_Vdbl_precioVentaTemparios.Add(t_dbl_totalVenta)
                    ' This entry is the divisor used in f_int_crearItem to split the tempario
                    ' price among its components.
                    m_Vdbl_precioVentaTotales.Add(dbl_sumatoriaTempario(t_obj_tempario))
                End If
            End If
            .a_int_id_catalogo = 0
            lbl_mensaje.Text &= f_str_guardarItemDocumento(t_obj_item, True, p_uid, p_eid, p_int_idUsuario, True, 0, "")
        End With
        ' After the item is saved, the tempario is linked to the document and the new item. An
        ' existing link for the same tempario, document and item is reactivated instead of a
        ' second one being inserted.
        If t_node.Value.Contains("|") Then 'Tempario
            Dim t_documento_temparios As DataTable = doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("active=1 and [id_catalogo.tempario]=" & t_node.Value.Split("|")(0) & " and id_documento=" & t_obj_item.a_int_id_documento & " and id_itemDocumento=" & t_obj_item.a_int_id, "", "id", p_eid)
            If t_documento_temparios.Rows.Count > 0 Then
                Dim t_doc_temp As New doc_documento_catalogo_tempario(CInt(t_documento_temparios.Rows(0)("id")), p_int_idUsuario)
                t_doc_temp.a_bol_active = True
                lbl_mensaje.Text &= t_doc_temp.f_strActivar(Nothing)
            Else
                Dim t_tempario_doc As New doc_documento_catalogo_tempario(p_int_idUsuario)
                t_tempario_doc.a_int_id_catalogo_tempario = t_node.Value.Split("|")(0)
                t_tempario_doc.a_int_id_documento = t_obj_item.a_int_id_documento
                t_tempario_doc.a_int_id_itemDocumento = t_obj_item.a_int_id
                lbl_mensaje.Text &= t_tempario_doc.f_strInsertar(p_uid, p_eid, Nothing)
            End If
        End If
        Return t_obj_item.a_int_id
    End Function

    ''' <summary>
    ''' Adds up the component values of every active detail row of the tempario, at any level. Rows
    ''' with a non-numeric value are skipped, and a non-numeric standard quantity counts as 1.
    ''' </summary>
    Private Function dbl_sumatoriaTempario(t_tempario As cat_catalogo_tempario) As Double
        Dim t_dtt As DataTable
        Dim t_dbl_total As Double = 0
        Dim t_catalogo As cat_catalogo = Nothing
        t_dtt = cat_detalleTempario.f_dttcat_detalleTemparios("active=1 and [id_catalogo.tempario]=" & CType(t_tempario, cat_catalogo).a_int_id, "", "id_catalogo,cat_catalogo_precioVenta as valor,cantidadEstandar", t_tempario.f_str_getEid)
        For Each t_row As DataRow In t_dtt.Rows
            ' With facturaTodo, only components that Catalogo.f_bln_incluidoEnFacturaTodo accepts
            ' are counted. Inventory types count value times standard quantity, for example 10 × 2
            ' = 20.
            If t_tempario.a_bol_facturaTodo Then
                t_catalogo = New cat_catalogo(t_row("id_catalogo"), -1)
                If Catalogo.f_bln_incluidoEnFacturaTodo(t_catalogo) Then
                    If New cat_tipoCatalogo(t_catalogo.a_int_id_tipoCatalogo, -1).a_bol_afectaInventario Then
                        If IsNumeric(t_row("valor")) Then
                            If IsNumeric(t_row("cantidadestandar")) Then
                                t_dbl_total += (t_row("valor") * t_row("cantidadestandar"))
                            Else
                                t_dbl_total += (t_row("valor") * 1)
                            End If
                        End If
                    Else
                        ' Non-inventory components count value times quantity when the
                        ' tempariosParaOts setting is not "0", and value alone when it is "0"; for
                        ' example a component priced 30 with quantity 3 adds 90 or 30.
                        If f_str_parametroGeneral(enu_config.tempariosParaOts.ToString, "ots", web.f_str_empresaActual("gen_config")) <> "0" Then
                            If IsNumeric(t_row("valor")) Then
                                If IsNumeric(t_row("cantidadestandar")) Then
                                    t_dbl_total += (t_row("valor") * t_row("cantidadestandar"))
                                Else
                                    t_dbl_total += (t_row("valor") * 1)
                                End If
                            End If
                        Else
                            If IsNumeric(t_row("valor")) Then
                                t_dbl_total += t_row("valor")
                            End If
                        End If
                    End If
                End If
            Else
                t_dbl_total += t_row("valor")
            End If
        Next
        Return t_dbl_total
    End Function

    ''' <summary>
    ''' Creates a catalog item from a leaf "catalogId@detailId". If its tempario was recorded as
    ''' facturaTodo and the component qualifies, the item gets a share of the tempario price;
    ''' otherwise only its quantity is set here.
    ''' </summary>
    Private Function f_int_crearItem(t_node As TreeNode, p_dtv_soporte As DataView, p_dtv_repuestos As DataView, p_int_idSuperior As Integer, p_uid As String, p_eid As String) As Integer
        Dim t_obj_catalogo As New cat_catalogo(t_node.Value.Split("@")(0), web.f_int_usuarioActual)
        Dim t_obj_detalleTempario As New cat_detalleTempario(t_node.Value.Split("@")(1), web.f_int_usuarioActual)
        Dim t_obj_itemDocumento As New doc_itemDocumento(web.f_int_usuarioActual)
        With t_obj_itemDocumento
            .a_int_id_catalogo = t_node.Value.Split("@")(0)
            .a_int_id_documento = a_int_idDocumento
            .a_int_id_itemDocumento_superior = p_int_idSuperior
            .a_str_itemDocumento = IIf(t_node.ToolTip = "", t_node.Text, t_node.ToolTip)
            ' The tempario index found here points to the same position in all three pricing
            ' lists.
            If m_Vint_idTemparios.Contains(t_obj_detalleTempario.a_int_id_catalogo_tempario) And Catalogo.f_bln_incluidoEnFacturaTodo(t_obj_catalogo) Then
                Dim t_int_idPosition = m_Vint_idTemparios.IndexOf(t_obj_detalleTempario.a_int_id_catalogo_tempario)
                Dim t_obj_tipoCatalogo As New cat_tipoCatalogo(t_obj_catalogo.a_int_id_tipoCatalogo, -1)
                If t_obj_tipoCatalogo.a_bol_afectaInventario Then
                    .a_dbl_cantidadPlaneado = t_obj_detalleTempario.a_dbl_cantidadEstandar
                Else
                    ' A Double used as a condition is true when it is not zero, so the
                    ' tropicalized quantity is used whenever it is not 0.
                    If t_obj_detalleTempario.a_dbl_cantidadTropicalizada Then
                        .a_dbl_cantidadPlaneado = t_obj_detalleTempario.a_dbl_cantidadTropicalizada
                    Else
                        .a_dbl_cantidadPlaneado = t_obj_detalleTempario.a_dbl_cantidadEstandar
                    End If
                End If
                ' The quantity stays 1 when tempariosParaOts is "0", which matches how
                ' dbl_sumatoriaTempario counted non-inventory components in that mode.
                Dim t_dbl_cantidadTempario As Double = 1
                If m_Vdbl_precioVentaTotales.Item(t_int_idPosition) = 0 Then
                    .a_dbl_valorUnitarioPlaneado = 0
                Else
                    If f_str_parametroGeneral(enu_config.tempariosParaOts.ToString, "ots", web.f_str_empresaActual("gen_config")) <> "0" Then
                        If t_obj_tipoCatalogo.a_bol_afectaInventario OrElse t_obj_detalleTempario.a_dbl_cantidadTropicalizada = 0 Then
                            t_dbl_cantidadTempario = t_obj_detalleTempario.a_dbl_cantidadEstandar
                        Else
                            t_dbl_cantidadTempario = t_obj_detalleTempario.a_dbl_cantidadTropicalizada
                        End If
                    End If
                    ' The share is tempario price × (component price × quantity) / component
                    ' total. For example, with a price of 200, a total of 250, a component price
                    ' of 10 and quantity 2: 200 × 20 / 250 = 16.
                    .a_dbl_valorUnitarioPlaneado = (m_Vdbl_precioVentaTemparios.Item(t_int_idPosition) * (t_obj_catalogo.a_dbl_precioVenta * t_dbl_cantidadTempario)) / m_Vdbl_precioVentaTotales.Item(t_int_idPosition)
                End If
                ' Dividing by the same quantity turns the share into a unit price, so 16 / 2 = 8
                ' per unit. A planned quantity of 0 gives a unit price of 0 instead.
                If .a_dbl_cantidadPlaneado <> 0 Then
                    .a_dbl_valorUnitarioPlaneado = .a_dbl_valorUnitarioPlaneado / t_dbl_cantidadTempario
                Else
                    .a_dbl_valorUnitarioPlaneado = 0
                End If
            Else
                If t_obj_detalleTempario.a_dbl_cantidadTropicalizada Then .a_dbl_cantidadPlaneado = t_obj_detalleTempario.a_dbl_cantidadTropicalizada Else .a_dbl_cantidadPlaneado = t_obj_detalleTempario.a_dbl_cantidadEstandar
            End If
            ' An activity uses a different quantity rule: the tropicalized quantity only if it is
            ' above 1, otherwise the standard quantity. This replaces the quantity set above.
            If t_obj_catalogo.a_int_id_tipoCatalogo = enu_tipoCatalogo.actividad Then
                Dim t_obj_actividad As New cat_catalogo_actividad(t_node.Value.Split("@")(0), web.f_int_usuarioActual)
                p_dtv_soporte.RowFilter = "id_detalleTempario=" & CInt(t_node.Value.Split("@")(1))
                .a_dbl_cantidadPlaneado = IIf(t_obj_detalleTempario.a_dbl_cantidadTropicalizada > 1, t_obj_detalleTempario.a_dbl_cantidadTropicalizada, t_obj_detalleTempario.a_dbl_cantidadEstandar)
                lbl_mensaje.Text &= f_str_guardarItemDocumento(t_obj_itemDocumento, True, p_uid, p_eid, web.f_int_usuarioActual, True, 0, "")
                ' The activity's child detail rows are saved as extra items under the activity's
                ' own parent item, using the preloaded table filtered by this detail id.
                p_dtv_repuestos.RowFilter = "id_detalleTempario_padre=" & CInt(t_node.Value.Split("@")(1))
                lbl_mensaje.Text &= f_str_agregarRepuestosActividad(p_int_idSuperior, p_dtv_repuestos.ToTable, p_uid, p_eid)
            Else
                lbl_mensaje.Text &= f_str_guardarItemDocumento(t_obj_itemDocumento, True, p_uid, p_eid, web.f_int_usuarioActual, True, 0, "")
            End If
        End With
        Return t_obj_itemDocumento.a_int_id
    End Function

    ''' <summary>
    ''' The item chosen when the popup opened is used as the parent only if it exists and has no
    ''' catalog, that is, if it is a grouping item; otherwise 0 is returned.
    ''' </summary>
    Private Function f_int_itemSuperior() As Integer
        Dim t_int_id As Integer = 0
        If a_int_idItem > 0 Then
            If New doc_itemDocumento(a_int_idItem, web.f_int_usuarioActual).a_int_id_catalogo = 0 Then
                t_int_id = a_int_idItem
            End If
        End If
        Return t_int_id
    End Function

    ''' <summary>
    ''' Walks the node's ValuePath from the node itself up to the root and returns the item id of
    ''' the first segment already saved. For example, "7|0/2t4/45@88" with "2t4@301" recorded
    ''' returns 301.
    ''' </summary>
    Private Function f_int_superior(p_node As TreeNode, p_nodes As ArrayList) As Integer
        Dim t_cnt As Integer = p_node.ValuePath.Split("/").Length - 1
        Dim t_str_nodes As String = ""
        While t_cnt >= 0
            t_str_nodes = p_node.ValuePath.Split("/")(t_cnt)
            For Each t_cat As String In p_nodes
                ' Recorded leaf entries look like "45@88@310", so the part before the first "@" is
                ' only "45" and never matches a full leaf value; only grouping nodes act as
                ' parents.
                If t_cat.Split("@")(0) = t_str_nodes Then
                    Return CInt(t_cat.Split("@")(1))
                End If
            Next
            t_cnt -= 1
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Saves each child detail row as an item under the given parent, setting only the catalog,
    ''' document, parent and name, and returns all the save messages joined together.
    ''' </summary>
    Private Function f_str_agregarRepuestosActividad(p_int_idSuperior As Integer, p_dtt As DataTable, p_uid As String, p_eid As String) As String
        Dim t_str_result As String = ""
        Dim t_obj_item As New doc_itemDocumento(web.f_int_usuarioActual)
        For Each t_row As DataRow In p_dtt.Rows
            With t_obj_item
                .a_int_id_catalogo = t_row("id_catalogo")
                .a_int_id_documento = a_int_idDocumento
                .a_int_id_itemDocumento_superior = p_int_idSuperior
                .a_str_itemDocumento = t_row("catalogo")
                t_str_result &= f_str_guardarItemDocumento(t_obj_item, True, p_uid, p_eid, web.f_int_usuarioActual, True, 0, "")
            End With
        Next
        Return t_str_result
    End Function

    ''' <summary>
    ''' Fills in the tax, discount and totals of a priced tempario item. The document type is read
    ''' again from the stored document id.
    ''' </summary>
    Private Sub s_calcularSubtotalesTempario(ByRef p_obj_itemDocumento As doc_itemDocumento, ByRef p_obj_tempario As cat_catalogo, p_tipoDocumento As Integer)
        Dim t_obj_doc As New doc_documento(a_int_idDocumento, -1)
        With p_obj_itemDocumento
            Dim t_int_tipoDocumento As Integer = t_obj_doc.a_int_id_tipodocumento
            ' An AIU quotation uses its U percentage as the tax rate; every other case uses the
            ' rate of the tempario's tax.
            If t_int_tipoDocumento = enu_tipoDocumento.Cotizacion Then
                Dim t_obj_cotizacion As New doc_documento_cotizacion(.a_int_id_documento, 0)
                If t_obj_cotizacion.a_bol_esAIU Then
                    .a_dbl_porciva = t_obj_cotizacion.a_dbl_procentajeU
                Else
                    .a_dbl_porciva = New gen_impuesto(p_obj_tempario.a_int_id_impuesto, -1).a_dbl_valor
                End If
            Else
                .a_dbl_porciva = New gen_impuesto(p_obj_tempario.a_int_id_impuesto, -1).a_dbl_valor
            End If
            .a_dbl_porcdto = 0
            .a_dbl_dtoPlaneado = 0
            ' The discount is forced to 0. For example, quantity 1 × 200 gives a subtotal of 200,
            ' a 19% tax of 38 and a total of 238.
            .a_dbl_subtotalPlaneado = .a_dbl_cantidadPlaneado * .a_dbl_valorUnitarioPlaneado - .a_dbl_dtoPlaneado
            .a_dbl_ivaPlaneado = .a_dbl_subtotalPlaneado * .a_dbl_porciva / 100
            .a_dbl_totalPlaneado = .a_dbl_subtotalPlaneado + .a_dbl_ivaPlaneado
        End With
    End Sub
End Class
End Namespace
