' Lets a user pick activities for a work order or technical report in one of up to four modes,
' chosen in the radio list rblFiltroActividades: a free search (value 0), a tree of the order's
' planned items (1), a tree of catalog temparios grouped by system (2), or a single default
' activity (3). On the first load, Page_Load calls s_enlazar, which loads the report, order and
' equipment objects and then calls s_validarEntrada. s_validarEntrada picks the starting mode by
' trying the items tree first and the tempario tree second. The trees are filled lazily through
' TreeNodePopulate handlers, and both stay Visible while their "style" attribute switches between
' "display:" and "display:none"; s_validarEntrada reads that attribute back to choose the mode.
' valorSeleccionado turns the current mode's selection into a "|"-separated list of "id@duration"
' pairs, and the Seleccionar event passes that list on as its CommandEventArgs argument.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports capadatos
Imports System.Data
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ort_ort_actividades
    Inherits Componente

#Region "Variables"
    '# Objeto de datos
    Private m_obj_equipo As samm_datos.equ_equipo
    ''' <summary>
    ''' The order object. Several methods reload it from a_int_idOt or a_int_idRegistro before using
    ''' it, so its value only holds within the current request.
    ''' </summary>
    Private m_obj_ot As samm_datos.doc_documento_ot
    Private m_obj_reporte As samm_datos.ort_reporteTecnico
    ''' <summary>
    ''' Tempario id used to filter activity rows in s_crearNodos, which takes it from the parent of
    ''' the system node; s_crearArbol also sets it and leaves it at the last tempario listed.
    ''' </summary>
    Private m_int_idTempario As Integer = 0
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. An unset key reads back as Nothing and converts
    ''' to 0, which the code treats as "no report"; the other ViewState properties here work the
    ''' same way, with False for the Boolean ones.
    ''' </summary>
    Public Property a_int_idReporte As Integer
        Get
            Return Me.ViewState("a_int_idReporte")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idReporte") = value
        End Set
    End Property
    ''' <summary>
    ''' When True, s_validarEntrada skips both trees and opens in search mode.
    ''' </summary>
    Public Property a_bol_tab As Boolean
        Get
            Return Me.ViewState("a_bol_tab")
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_tab") = value
        End Set
    End Property
    Public Property a_int_idOt As Integer
        Get
            Return Me.ViewState("a_int_idOt")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idOt") = value
        End Set
    End Property
    Public Property a_int_idEquipo As Integer
        Get
            Return Me.ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idEquipo") = value
        End Set
    End Property
    ''' <summary>
    ''' Stored on the search control rather than in ViewState; s_mostrarTodas and
    ''' s_mostrarActividadesTodas reset it to an empty string, so a value set here is lost once
    ''' either of them runs.
    ''' </summary>
    Public Property a_str_filtro As String
        Get
            Return Me.busActividades.a_str_filtroTemporal
        End Get
        Set(ByVal value As String)
            Me.busActividades.a_str_filtroTemporal = value
        End Set
    End Property
    Public Property a_bol_ocultarBoton As Boolean
        Get
            Return Me.ViewState("a_bol_ocultarBoton")
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_ocultarBoton") = value
        End Set
    End Property
    ''' <summary>
    ''' Starting checked state for each activity leaf that s_crearArbolItems adds to the items tree.
    ''' </summary>
    Public Property a_bol_checkPorDefecto As Boolean
        Get
            Return Me.ViewState("a_bol_checkPorDefecto")
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_checkPorDefecto") = value
        End Set
    End Property
    ''' <summary>
    ''' Hiding the radio list locks the user into the current mode; the setter also hides the add
    ''' button whatever value is given.
    ''' </summary>
    Public Property a_bol_ocultarRadioButtons As Boolean
        Get
            Return Me.ViewState("a_bol_ocultarRadioButtons")
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_ocultarRadioButtons") = value
            Me.rblFiltroActividades.Visible = Not value
            Me.bti_agregar.Visible = False
        End Set
    End Property
    ''' <summary>
    ''' Builds the selection for the mode chosen in rblFiltroActividades. Every non-empty result is
    ''' a "|"-separated list of "id@duration" pairs, so callers get one format from all modes. The
    ''' setter only feeds the search control and leaves the trees alone.
    ''' </summary>
    Public Property valorSeleccionado As String
        Get
            Dim l_str_ids As String = ""
            ' An empty selection counts as mode 0; OrElse stops the empty string from being
            ' compared as a number.
            If Me.rblFiltroActividades.SelectedValue = "" OrElse Me.rblFiltroActividades.SelectedValue = 0 Then
                If Me.busActividades.ValorSeleccionado IsNot Nothing And Me.busActividades.ValorSeleccionado <> "" Then
                    l_str_ids = Me.f_str_duracionActividades(Me.busActividades.ValorSeleccionado)
                Else
                    l_str_ids = ""
                End If

            ElseIf Me.rblFiltroActividades.SelectedValue = 1 Then
                ' Only activity leaves have a value starting with "/" (see s_crearArbolItems), so
                ' grouping nodes are skipped and Substring(1) leaves the catalog id.
                For Each l_nodo As TreeNode In Me.trv_items.CheckedNodes
                    If l_nodo.Value.Contains("/") Then
                        l_str_ids &= "," & l_nodo.Value.Substring(1)
                    End If
                Next
                ' Example: checked leaves "/12" and "/15" plus search value "20" give ",12,15,20";
                ' the leading comma is dropped and f_str_duracionActividades turns "12,15,20" into
                ' three id@duration pairs.
                If Me.busActividades.ValorSeleccionado IsNot Nothing And Me.busActividades.ValorSeleccionado <> "" Then
                    l_str_ids &= "," & Me.busActividades.ValorSeleccionado
                End If
                If l_str_ids <> "" Then
                    l_str_ids = Me.f_str_duracionActividades(l_str_ids.Substring(1))
                End If
            ElseIf Me.rblFiltroActividades.SelectedValue = 3 Then
                ' The hidden field holds the id stored by s_agregarActividadPorDefecto.
                l_str_ids = Me.f_str_duracionActividades(hdd_actividadDefectoID.Value)
            Else
                ' Mode 2: tempario leaves already hold "id@duration" values, so they are copied as
                ' they are; the placeholder node with value -1 from s_crearNodos has no "@" and is
                ' left out.
                Dim l_str_catalogos As String = ""
                For Each l_nodo As TreeNode In Me.trv_temparios.CheckedNodes
                    If l_nodo.Value.Contains("@") Then
                        l_str_catalogos &= "|" & l_nodo.Value
                    End If
                Next
                If Me.busActividades.ValorSeleccionado IsNot Nothing And Me.busActividades.ValorSeleccionado <> "" Then
                    l_str_catalogos &= "|" & Me.f_str_duracionActividades(Me.busActividades.ValorSeleccionado)
                End If
                If l_str_catalogos <> "" Then l_str_catalogos = l_str_catalogos.Substring(1)
                l_str_ids = l_str_catalogos
            End If
            Return l_str_ids
        End Get
        Set(ByVal value As String)
            Me.busActividades.ValorSeleccionado = value
        End Set
    End Property
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Raised with a CommandEventArgs named "Actividades" whose argument is valorSeleccionado.
    ''' </summary>
    Public Event Seleccionar As System.EventHandler
#End Region


    ''' <summary>
    ''' Order matters: controls are made visible first, the base binding runs, and the objects are
    ''' loaded before s_validarEntrada reads them; s_cambiarEstadoControles runs last so it can
    ''' disable whichever mode ended up shown.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Me.s_inicializarcontroles()
        Dim l_int_tercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)

        MyBase.s_enlazar(p_id)

        If Me.a_int_idReporte > 0 Then
            Me.m_obj_reporte = New samm_datos.ort_reporteTecnico(Me.a_int_idReporte, -1)
            Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idOt, -1)
            Me.m_obj_equipo = New samm_datos.equ_equipo(Me.m_obj_ot.a_int_id_equipo, -1)
        End If

        ' For provider roles the order must be loaded from a_int_idOt when no report has loaded it
        ' already.
        If samm_logica.Perfil.f_bool_esProveedor(CInt(web.f_str_rolActual), web.f_str_empresaActual) Then
            If Me.m_obj_ot Is Nothing Then
                Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idOt, -1)
            End If
            If l_int_tercero = Me.m_obj_ot.a_int_id_tercero_proveedor Then
                Me.s_validarEntrada()
                Me.trv_temparios.CollapseAll()
            Else
                Me.s_validarEntrada()
                Me.trv_temparios.CollapseAll()
            End If
        Else
            ' Non-provider users with no report get the order from a_int_idRegistro instead.
            If Me.m_obj_ot Is Nothing Then
                Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idRegistro, -1)
            End If
            Me.s_validarEntrada()
            Me.trv_temparios.CollapseAll()
        End If
        s_cambiarEstadoControles()
    End Sub

#Region "Métodos y Funciones"
    ''' <summary>
    ''' Picks the opening mode. With no record only the search is offered; in tab mode the search is
    ''' chosen; otherwise the planned items tree is tried, then the tempario tree, with a fall back
    ''' to search when both are empty.
    ''' </summary>
    Public Sub s_validarEntrada()
        Me.bti_agregar.Visible = False

        s_agregarActividadPorDefecto()

        ' Returning here also keeps s_mostrarPlaneadas from running, since it needs a record to
        ' build the items tree.
        If Me.a_int_idRegistro <= 0 Then
            Me.rblFiltroActividades.Visible = False
            Me.s_mostrarTodas()
            Me.rblFiltroActividades.SelectedValue = 0

            Return
        End If

        If Me.a_bol_tab Then
            Me.rblFiltroActividades.SelectedValue = 0
            Me.s_mostrarTodas()

            Exit Sub
        End If

        s_mostrarPlaneadas()
        ' Nodes(0) is the "00" root that s_mostrarPlaneadas always adds; a root with no children
        ' means the order has no activity items.
        If Me.trv_items.Nodes(0).ChildNodes.Count = 0 Then
            Me.trv_items.Attributes("style") = "display:none"
        End If

        ' s_mostrarPlaneadas sets the style to exactly "display:", so any other value means the
        ' items tree was just hidden because it was empty.
        If Me.trv_items.Attributes("style") <> "display:" Then

            Me.s_mostrarDesdeTempario()

            ' s_crearArbol sets "display:none" when the equipment has no temparios; otherwise the
            ' "display:" set by s_mostrarDesdeTempario stays.
            If Me.trv_temparios.Attributes("style") <> "display:" Then
                Me.rblFiltroActividades.SelectedValue = "0"
                Me.s_mostrarTodas()
            Else
                Me.rblFiltroActividades.SelectedValue = "2"
            End If
        Else
            Me.rblFiltroActividades.SelectedValue = "1"
        End If
    End Sub

    ''' <summary>
    ''' Adds the default activity option at most once: it only acts while the list has exactly three
    ''' items, and adding the option makes four, so later calls on the same list do nothing. The
    ''' option only appears when a catalog activity with code 'SAMMVF' exists; the first row's name
    ''' fills the label and its id fills the hidden field.
    ''' </summary>
    Private Sub s_agregarActividadPorDefecto()
        If Me.rblFiltroActividades.Items.Count = 3 Then
            Dim l_dtt As DataTable
            l_dtt = samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades("cat_catalogo_actividad_catalogo_codigo ='SAMMVF'", "", "id,[catalogo.actividad] as actividad,duracionEstimada as duracion", web.f_str_empresaActual("cat_catalogo.actividad"))
            If l_dtt.Rows.Count > 0 Then
                Me.rblFiltroActividades.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actividadDefecto"), 3))
                Me.lbl_actividadDefecto.Text = l_dtt.Rows(0).Item("actividad")
                Me.hdd_actividadDefectoID.Value = l_dtt.Rows(0).Item("id")
            End If
        End If
    End Sub

    Protected Sub rblFiltroActividades_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rblFiltroActividades.SelectedIndexChanged
        Me.s_seleccionarFiltro()
    End Sub

    Protected Sub busActividades_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busActividades.seleccionar
        RaiseEvent Seleccionar(Me, New System.Web.UI.WebControls.CommandEventArgs("Actividades", Me.valorSeleccionado))
    End Sub

    ''' <summary>
    ''' Depth 0 is the "00" root and depth 1 holds the temparios from s_crearArbol. Expanding a
    ''' tempario lists its systems, and expanding a system (depth 2) lists its activities.
    ''' </summary>
    Protected Sub trv_temparios_TreeNodePopulate(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_temparios.TreeNodePopulate
        Select Case e.Node.Depth
            Case 1
                Me.s_crearNodosSistemas(e.Node)
            Case 2
                Me.s_crearNodos(e.Node)
        End Select
    End Sub

    ''' <summary>
    ''' Only runs when there is a report. Whether the current user may report on it enables or
    ''' disables the search, the radio list, both trees and the default label together.
    ''' </summary>
    Private Sub s_cambiarEstadoControles()
        If Not Me.a_int_idReporte = 0 Then
            Dim l_bol_estado As Boolean = samm_logica.Reporte.f_bol_puedereportar(Me.a_int_idReporte, web.f_int_usuarioActual, web.f_str_empresaActual)
            Me.busActividades.a_bol_deshabilitar = Not l_bol_estado
            Me.rblFiltroActividades.Enabled = l_bol_estado
            Me.trv_items.Enabled = l_bol_estado
            Me.trv_temparios.Enabled = l_bol_estado
            Me.lbl_actividadDefecto.Enabled = l_bol_estado

        End If
    End Sub

    ''' <summary>
    ''' Adds one child for each distinct system that has top-level tempario details of activity-type
    ''' catalogs (tipoCatalogo 3) for the tempario in p_node.Value. Each system node is populated on
    ''' demand, so its activities load only when it is expanded.
    ''' </summary>
    Public Sub s_crearNodosSistemas(ByVal p_node As TreeNode)
        Dim l_dttControlesTmp As DataTable = Nothing

        l_dttControlesTmp = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("[cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=" & 3 & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & CInt(p_node.Value), "id_sistema", " distinct id_Sistema", web.f_str_empresaActual("cat_detalleTempario"))

        For Each l_dtr As DataRow In l_dttControlesTmp.Rows
            ' The node value is the system id, which s_crearNodos reads back as its system filter.
            Dim l_node As New TreeNode(New samm_datos.cat_sistema(l_dtr.Item("id_Sistema"), -1).a_str_sistema, l_dtr.Item("id_Sistema"))

            ' A system with no name gets a resource label instead; names over 53 characters are
            ' cut to 53, with the full text kept in the tooltip.
            If l_node.Text = "" Then
                l_node.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "noSistema")
            ElseIf l_node.Text.Length > 53 Then
                l_node.ToolTip = l_node.Text
                l_node.Text = Left(l_node.Text, 53)
            End If
            l_node.SelectAction = TreeNodeSelectAction.Expand
            l_node.PopulateOnDemand = True
            p_node.ChildNodes.Add(l_node)
            l_node.Expand()
        Next
    End Sub
    ''' <summary>
    ''' Fills a system node with activity leaves whose values are "catalogId@duration", the form
    ''' valorSeleccionado reads in mode 2. Exits without adding children when neither a record id
    ''' nor a report id is set.
    ''' </summary>
    Public Sub s_crearNodos(ByVal p_node As TreeNode)
        If Me.a_int_idRegistro > 0 Then
            Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idRegistro, -1)
        ElseIf Me.a_int_idReporte > 0 Then
            Me.m_obj_reporte = New samm_datos.ort_reporteTecnico(Me.a_int_idReporte, -1)
            Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idOt, -1)
        Else
            Exit Sub
        End If
        Dim l_dttActividades As DataTable = Nothing
        ' The system node's parent is the tempario node, so its value is the tempario id.
        Me.m_int_idTempario = CInt(p_node.Parent.Value)
        ' For orders of document type 2, activities are limited to the system and to activity-type
        ' catalogs; when the equipment also has a version, they are further limited to details
        ' linked to that version with active=1. Other orders list every top-level detail of the
        ' tempario.
        If Me.m_obj_ot.a_int_id_tipodocumento = 2 Then
            Me.m_obj_equipo = New samm_datos.equ_equipo(Me.m_obj_ot.a_int_id_equipo, web.f_int_usuarioActual)
            If Me.m_obj_equipo.a_int_id_versionEquipo <> 0 Then
                l_dttActividades = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & CInt(p_node.Value) & _
                                                "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3) and id in" & _
                                                "(select id_detalleTempario" & _
                                                " from cat_versionEquipo_detalleTempario" & _
                                                " where active=1 and id_versionEquipo=" & Me.m_obj_equipo.a_int_id_versionEquipo & ")" & _
                                                " and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & Me.m_int_idTempario, "orden asc, id_catalogo asc", "id_catalogo as id,cantidadTropicalizada as duracion", web.f_str_empresaActual("cat_detalleTempario"))
            Else
                l_dttActividades = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & CInt(p_node.Value) & _
                                                "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3)" & _
                                                " and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & Me.m_int_idTempario, "orden asc, id_catalogo asc", "id_catalogo as id,cantidadTropicalizada as duracion", web.f_str_empresaActual("cat_detalleTempario"))
            End If
        Else
            l_dttActividades = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & Me.m_int_idTempario, "orden asc,id_catalogo asc ", "id_catalogo as id,cantidadTropicalizada as duracion", web.f_str_empresaActual("cat_detalleTempario"))
        End If

        For Each l_dtr As DataRow In l_dttActividades.Rows
            ' The duration here comes from the detail's cantidadTropicalizada, not from the
            ' catalog's estimated duration that f_str_duracionActividades uses.
            Dim l_node As New TreeNode(New samm_datos.cat_catalogo(l_dtr.Item("id"), -1).a_str_catalogo, l_dtr.Item("id") & "@" & l_dtr.Item("duracion"))
            If l_node.Text.Length > 47 Then
                l_node.ToolTip = l_node.Text
                l_node.Text = Left(l_node.Text, 47)
            End If
            l_node.SelectAction = TreeNodeSelectAction.None
            p_node.ChildNodes.Add(l_node)
        Next

        ' A placeholder with value -1 and no checkbox tells the user the system has no activities.
        If l_dttActividades.Rows.Count = 0 Then
            Dim l_node As New TreeNode(Resources.res_controles.noActividades, -1)
            l_node.SelectAction = TreeNodeSelectAction.None
            l_node.ShowCheckBox = False
            p_node.ChildNodes.Add(l_node)
        End If
    End Sub

    ''' <summary>
    ''' Builds the tempario tree only while it has no nodes: a "00" root plus one child per active
    ''' tempario linked to the equipment's catalog. m_obj_equipo must already be loaded, which
    ''' s_mostrarDesdeTempario ensures.
    ''' </summary>
    Public Sub s_crearArbol()
        If Me.trv_temparios.Nodes.Count = 0 Then
            Me.trv_temparios.Attributes("onclick") = "javascript:HandleCheckbox(event)"
            '# Para carga inicial
            Dim l_dtt_temparios As DataTable
            l_dtt_temparios = samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("active=1 and [id_catalogo.equipo]=" & Me.m_obj_equipo.a_int_id_catalogo_equipo, "", "[id_catalogo.tempario] as id, [cat_catalogo.tempario_catalogo.tempario] as tempario,[cat_catalogo.tempario_duracionEstimada] as duracion", web.f_str_empresaActual("cat_catalogo.equipo"))

            ' No temparios hides the tree, and s_validarEntrada reads that to fall back to search
            ' mode.
            If l_dtt_temparios.Rows.Count = 0 Then
                Me.trv_temparios.Attributes("style") = "display:none"
            End If

            Me.trv_temparios.Nodes.Add(New TreeNode(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))

            For Each l_dtr As DataRow In l_dtt_temparios.Rows
                Dim l_node As New TreeNode(l_dtr.Item("tempario"), l_dtr.Item("id"))
                m_int_idTempario = l_dtr.Item("id")
                If l_node.Text.Length > 53 Then
                    l_node.ToolTip = l_node.Text
                    l_node.Text = Left(l_node.Text, 53)
                End If
                l_node.SelectAction = TreeNodeSelectAction.Expand
                l_node.PopulateOnDemand = True
                Me.trv_temparios.Nodes(0).ChildNodes.Add(l_node)
                l_node.Expand()
            Next
            Me.trv_temparios.Nodes(0).Expand()
        End If
    End Sub

    Public Function f_str_duracionActividades(ByVal p_ids As String) As String
        Dim l_str_catalogos As String = ""
        Dim l_act As samm_datos.cat_catalogo_actividad
        For Each l_str_id As String In p_ids.Split(",")
            Dim l_int_id As Integer = l_str_id
            l_act = New samm_datos.cat_catalogo_actividad(l_int_id, -1)
            l_str_catalogos &= "|" & l_act.a_int_id & "@" & l_act.a_dbl_duracionEstimada
        Next
        If l_str_catalogos <> "" Then l_str_catalogos = l_str_catalogos.Substring(1)
        Return l_str_catalogos
    End Function

    ''' <summary>
    ''' Adds the children of p_int_idSuperior from m_dtt_itemsDocumento. Activity rows become
    ''' checkable leaves with the value "/catalogId"; grouping rows keep their item id as value and
    ''' are populated on demand, so each level is built only when it is expanded.
    ''' </summary>
    Private Sub s_crearArbolItems(ByRef p_treenodes As TreeNodeCollection, ByVal p_int_idSuperior As Integer)
        If Me.a_int_idRegistro > 0 Then
            Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idRegistro, -1)
        Else
            Exit Sub
        End If
        ' id>0 leaves out rows without an item id, and an id_superior of 0 selects the top level.
        Dim dtv As New DataView(m_dtt_itemsDocumento)
        dtv.RowFilter = "id>0 and id_superior=" & p_int_idSuperior
        Dim l_treenode As TreeNode
        For i As Integer = 0 To dtv.Count - 1
            l_treenode = New TreeNode()
            l_treenode.ShowCheckBox = True
            ' Items with an executed quantity are wrapped in a span with class lblActRep.
            If dtv.Item(i).Item("id_catalogo") > 0 Then
                l_treenode.Text = IIf(dtv.Item(i).Item("cantidadEjecutado") > 0, "<span class='lblActRep'>" & dtv.Item(i).Item("item") & "</span>", dtv.Item(i).Item("item"))
                l_treenode.Value = "/" & dtv.Item(i).Item("id_catalogo")
                l_treenode.SelectAction = TreeNodeSelectAction.None
                l_treenode.Checked = Me.a_bol_checkPorDefecto
            Else
                l_treenode.Text = dtv.Item(i).Item("item")
                l_treenode.Value = dtv.Item(i).Item("id")
                l_treenode.SelectAction = TreeNodeSelectAction.Expand
                l_treenode.PopulateOnDemand = True
                l_treenode.Expand()
            End If
            ' The 79-character limit applies to the visible text: the tooltip gets the text
            ' without the span, and the span is put back around the cut text so a trimmed executed
            ' item keeps its style.
            If l_treenode.Text.Length > 79 Then
                l_treenode.ToolTip = Replace(Replace(l_treenode.Text, "<span class='lblActRep'>", ""), "</span>", "")
                If l_treenode.Text.StartsWith("<span class='lblActRep'>") Then
                    l_treenode.Text = "<span class='lblActRep'>" & Left(l_treenode.ToolTip, 79) & "</span>"
                Else
                    l_treenode.Text = Left(l_treenode.Text, 79)
                End If
            End If
            p_treenodes.Add(l_treenode)
        Next
    End Sub

    ''' <summary>
    ''' Builds a flat table of the order's activity items plus every ancestor needed to reach the
    ''' top level, so s_crearArbolItems draws only branches that lead to activities. An item counts
    ''' as an activity when it has a catalog whose subtype belongs to tipoCatalogo 3.
    ''' </summary>
    Private Function f_dtt_crearDatatableEstructuraActividadesenItem() As DataTable
        Dim l_obj_item As samm_datos.doc_itemDocumento
        Dim l_dtt_estructura As New DataTable

        ' The subtype ids are split into a string array so Array.IndexOf can match them against
        ' id_subtipocatalogo turned into a string.
        Dim l_str_subtipoActividades() As String = samm_logica.Miscelanea.f_str_campoToComas(samm_datos.cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("id_tipoCatalogo=" & 3, "", "id", web.f_str_empresaActual("cat_subtipoCatalogo")), "id", ",").Split(",")
        Dim ar_list As New ArrayList
        Dim l_row As DataRow

        '######################################################
        '# Obteniendo las actividades que tienen cantidades ejecutadas.
        Dim l_dtt_actividadesConCant As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id>0 and id_documento=" & Me.m_obj_ot.a_int_id, "", "id,itemdocumento as item,id_itemDocumento_superior as id_superior,id_catalogo,cantidadEjecutado,cat_catalogo_id_subtipocatalogo as id_subtipoCatalogo", web.f_str_empresaActual("doc_itemdocumento"))

        l_dtt_estructura.Columns.Add("item", GetType(String))
        l_dtt_estructura.Columns.Add("id", GetType(Integer))
        l_dtt_estructura.Columns.Add("id_superior", GetType(Integer))
        l_dtt_estructura.Columns.Add("id_catalogo", GetType(Integer))
        l_dtt_estructura.Columns.Add("cantidadEjecutado", GetType(Double))

        For Each l_dtr As DataRow In l_dtt_actividadesConCant.Rows
            If l_dtr.Item("id_catalogo") > 0 And Array.IndexOf(l_str_subtipoActividades, l_dtr.Item("id_subtipocatalogo").ToString) <> -1 Then
                '# Agrega el ultimo nodo obtenido
                l_row = l_dtt_estructura.NewRow()
                l_row.Item("item") = (l_dtr.Item("item"))
                l_row.Item("id") = (l_dtr.Item("id"))
                l_row.Item("id_superior") = (l_dtr.Item("id_superior"))
                l_row.Item("id_catalogo") = (l_dtr.Item("id_catalogo"))
                l_row.Item("cantidadEjecutado") = (l_dtr.Item("cantidadEjecutado"))
                l_dtt_estructura.Rows.Add(l_row)
                ' ar_list records the ids already in the table, so an ancestor shared by several
                ' activities is added only once.
                ar_list.Add(l_dtr.Item("id"))

                ' Climbs one parent at a time until it meets an id already added or reaches the
                ' top (id_superior 0). Example: activity 30 under 20, under 10, under 0 adds 30,
                ' 20 and 10; a later activity 31 under 20 stops at once because 20 is already in
                ' ar_list.
                While Not ar_list.Contains(l_dtr.Item("id_superior")) And l_dtr.Item("id_superior") > 0
                    l_obj_item = New samm_datos.doc_itemDocumento(l_dtr.Item("id_superior"), -1)
                    l_row = l_dtt_estructura.NewRow()
                    l_row.Item("item") = (l_obj_item.a_str_itemDocumento)
                    l_row.Item("id") = (l_obj_item.a_int_id)
                    l_row.Item("id_superior") = (l_obj_item.a_int_id_itemDocumento_superior)
                    l_row.Item("id_catalogo") = (l_obj_item.a_int_id_catalogo)
                    l_row.Item("cantidadEjecutado") = (l_obj_item.a_dbl_cantidadEjecutado)
                    l_dtt_estructura.Rows.Add(l_row)
                    ar_list.Add(l_obj_item.a_int_id)
                    ' Overwriting id_superior in the source row moves the loop one level up; the
                    ' row already copied into the table keeps its original parent.
                    l_dtr.Item("id_superior") = l_obj_item.a_int_id_itemDocumento_superior
                End While
            End If
        Next
        Return l_dtt_estructura
    End Function

    ''' <summary>
    ''' Does nothing when no activity is selected.
    ''' </summary>
    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        If Me.valorSeleccionado <> "" Then
            RaiseEvent Seleccionar(Me, New System.Web.UI.WebControls.CommandEventArgs("Actividades", Me.valorSeleccionado))
        End If
    End Sub

    ''' <summary>
    ''' Activity leaves have "/" before their id, so it is removed before the value is used as the
    ''' parent id; grouping nodes hold the plain item id.
    ''' </summary>
    Protected Sub trv_items_TreeNodePopulate(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_items.TreeNodePopulate
        If e.Node.Value.Contains("/") Then
            s_crearArbolItems(e.Node.ChildNodes, e.Node.Value.Substring(1))
        Else
            s_crearArbolItems(e.Node.ChildNodes, e.Node.Value)
        End If
    End Sub

    ''' <summary>
    ''' Maps the radio value to the mode methods; any other value leaves the display as it is.
    ''' </summary>
    Private Sub s_seleccionarFiltro()
        Dim l_str_filtro As String = Me.rblFiltroActividades.SelectedValue
        '# Todas
        If l_str_filtro = "0" Then '# Todas
            Me.s_mostrarTodas()
            Exit Sub
        End If

        '# Planeadas
        If l_str_filtro = "1" Then
            Me.s_mostrarPlaneadas()
            Exit Sub
        End If

        '# Desde tempario
        If l_str_filtro = "2" Then
            Me.s_mostrarDesdeTempario()
            Exit Sub
        End If

        '# Actividad por defecto
        If l_str_filtro = "3" Then
            Me.s_mostrarActividadDefecto()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Search mode: rebinds the search with no temporary filter and hides both trees through their
    ''' style while they stay Visible, so s_validarEntrada's style test sees them as hidden. The
    ''' third radio item is hidden here too, as in Page_Load.
    ''' </summary>
    Private Sub s_mostrarTodas()
        Me.busActividades.a_str_filtroTemporal = ""
        Me.busActividades.s_enlazar()
        Me.busActividades.Visible = True
        Me.trv_items.Visible = True
        Me.trv_temparios.Visible = True
        Me.trv_items.Attributes("style") = "display:none"
        Me.trv_temparios.Attributes("style") = "display:none"
        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub

    ''' <summary>
    ''' Same as s_mostrarTodas but leaves the tree styles alone, so the caller's choice of which
    ''' tree to show is kept.
    ''' </summary>
    Private Sub s_mostrarActividadesTodas()
        Me.busActividades.a_str_filtroTemporal = ""
        Me.busActividades.s_enlazar()
        Me.busActividades.Visible = True
        Me.trv_items.Visible = True
        Me.trv_temparios.Visible = True

        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub

    ''' <summary>
    ''' Filled by s_mostrarPlaneadas; it is an ordinary field, so its contents last only for the
    ''' current request.
    ''' </summary>
    Dim m_dtt_itemsDocumento As Data.DataTable
    ''' <summary>
    ''' Rebuilds the items tree from scratch for the order and, when the query string has "prog",
    ''' checks the activities planned in that programming record.
    ''' </summary>
    Private Sub s_mostrarPlaneadas()
        Dim l_int_idProgramacional As Integer = 0
        Dim l_dtt_planeadas As DataTable = Nothing
        Dim l_int_tercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)


        Me.trv_items.Attributes("onclick") = "javascript:HandleCheckbox(event)"
        Me.trv_items.Attributes("style") = "display:"

        Me.trv_items.Nodes.Clear()

        ' a_int_idOt takes priority over a_int_idRegistro when both are set.
        If Not Me.a_int_idOt = 0 Then
            Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idOt, -1)
        Else
            Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idRegistro, -1)
        End If

        If Not IsPostBack Or Me.trv_items.Nodes.Count = 0 Then
            Me.trv_items.Nodes.Add(New TreeNode(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            ' For providers the structure is only built when the order belongs to the
            ' authenticated provider.
            If samm_logica.Perfil.f_bool_esProveedor(CInt(web.f_str_rolActual), web.f_str_empresaActual) Then
                If Me.m_obj_ot IsNot Nothing AndAlso l_int_tercero = Me.m_obj_ot.a_int_id_tercero_proveedor Then
                    Me.m_dtt_itemsDocumento = Me.f_dtt_crearDatatableEstructuraActividadesenItem()
                End If
            Else
                Me.m_dtt_itemsDocumento = Me.f_dtt_crearDatatableEstructuraActividadesenItem()
            End If
            s_crearArbolItems(Me.trv_items.Nodes(0).ChildNodes, 0)
        Else
            Me.trv_items.Nodes.Add(New TreeNode(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            If samm_logica.Perfil.f_bool_esProveedor(CInt(web.f_str_rolActual), web.f_str_empresaActual) Then
                If Me.m_obj_ot IsNot Nothing AndAlso l_int_tercero = Me.m_obj_ot.a_int_id_tercero_proveedor Then
                    Me.m_dtt_itemsDocumento = Me.f_dtt_crearDatatableEstructuraActividadesenItem()
                End If
            Else
                Me.m_dtt_itemsDocumento = Me.f_dtt_crearDatatableEstructuraActividadesenItem()
            End If
            s_crearArbolItems(Me.trv_items.Nodes(0).ChildNodes, 0)
        End If

        ' On postbacks the tempario tree is hidden so only the items tree shows.
        If IsPostBack Then
            Me.trv_temparios.Attributes("style") = "display:none"
        End If

        Me.busActividades.Visible = False
        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        ' Runs after busActividades.Visible = False, so it makes the search visible again and
        ' rebinds it with an empty filter.
        Me.s_mostrarActividadesTodas()

        ' The "prog" value is assigned to an Integer, so it must be numeric; the query selects
        ' rows whose id or id_programacion equals it.
        If Not Me.Page.Request.QueryString("prog") = "" Then
            '# Registro programacion Seleccionado de la programación
            l_int_idProgramacional = Me.Page.Request.QueryString("prog")

            '# Extrae todas las actividades planeadas de una actividades programación
            l_dtt_planeadas = samm_datos.ort_programacion.f_dttort_programaciones("id_programacion=" & l_int_idProgramacional & " or id=" & l_int_idProgramacional, "", " distinct [id_catalogo.actividad] as 'actividad',id", web.f_str_empresaActual)

            ' Checks matching nodes from the root downward.
            s_seleccionarPlaneadas(l_dtt_planeadas, Me.trv_items.Nodes)
        End If

    End Sub

    ''' <summary>
    ''' Makes sure the equipment object exists, loading the order first from the record or the
    ''' report when needed, then shows the tempario tree and builds it. Exits without changes when
    ''' neither id is set.
    ''' </summary>
    Private Sub s_mostrarDesdeTempario()
        Dim l_int_idProgramacional As Integer = 0
        Dim l_dtt_planeadas As DataTable = Nothing

        If Me.m_obj_equipo Is Nothing Then
            If Me.m_obj_ot Is Nothing Then
                If Me.a_int_idRegistro > 0 Then
                    Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idRegistro, -1)
                ElseIf Me.a_int_idReporte > 0 Then
                    Me.m_obj_reporte = New samm_datos.ort_reporteTecnico(Me.a_int_idReporte, -1)
                    Me.m_obj_ot = New samm_datos.doc_documento_ot(Me.a_int_idOt, -1)
                Else
                    Exit Sub
                End If
            End If
            Me.m_obj_equipo = New samm_datos.equ_equipo(Me.m_obj_ot.a_int_id_equipo, -1)
        End If

        Me.trv_items.Attributes("style") = "display:none"
        Me.trv_temparios.Attributes("style") = "display:"

        Me.busActividades.Visible = False
        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        Me.s_mostrarActividadesTodas()

        ' s_crearArbol does nothing when the tree already has nodes, so an existing tree is
        ' reused.
        Me.s_crearArbol()

        If Not Me.Page.Request.QueryString("prog") = "" Then
            '# Registro programacion Seleccionado de la programación
            l_int_idProgramacional = Me.Page.Request.QueryString("prog")

            '# Extrae todas las actividades planeadas de una actividades programación
            l_dtt_planeadas = samm_datos.ort_programacion.f_dttort_programaciones("id_programacion=" & l_int_idProgramacional & " or id=" & l_int_idProgramacional, "", " distinct [id_catalogo.actividad] as 'actividad',id", web.f_str_empresaActual)

            s_seleccionarPlaneadas(l_dtt_planeadas, Me.trv_temparios.Nodes)
        End If

    End Sub

    ''' <summary>
    ''' Default-activity mode shows only the label and raises Seleccionar at once, since there is
    ''' nothing else to pick; with the radio on value 3, valorSeleccionado returns the hidden
    ''' field's id as "id@duration".
    ''' </summary>
    Private Sub s_mostrarActividadDefecto()
        Me.trv_items.Attributes("style") = "display:none"
        Me.trv_temparios.Attributes("style") = "display:none"
        Me.busActividades.Visible = False
        Me.bti_agregar.Visible = False
        Me.lbl_actividadDefecto.Visible = True

        '# Cargando el valor del texto de actividad por defecto
        RaiseEvent Seleccionar(Me, New System.Web.UI.WebControls.CommandEventArgs("Actividades", Me.valorSeleccionado))

        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub

    ''' <summary>
    ''' Recursively checks every node whose activity id appears in the planned table's "actividad"
    ''' column. The id is the part after "/" for item leaves, the part before "@" for tempario
    ''' leaves, and the whole value otherwise. Any comma in the value becomes a point in the filter
    ''' expression.
    ''' </summary>
    Private Sub s_seleccionarPlaneadas(ByVal p_dtt As DataTable, ByRef p_trn As TreeNodeCollection)
        Dim dtv As DataView = p_dtt.DefaultView
        dtv.RowStateFilter = DataViewRowState.CurrentRows

        For Each l_nodo As TreeNode In p_trn
            If l_nodo.Value.Contains("/") Then
                dtv.RowFilter = "actividad=" + l_nodo.Value.Split("/")(1).Replace(",", ".")
            ElseIf l_nodo.Value.Contains("@") Then
                dtv.RowFilter = "actividad=" + l_nodo.Value.Split("@")(0).Replace(",", ".")
            Else
                dtv.RowFilter = "actividad=" + l_nodo.Value
            End If
            If dtv.ToTable().Rows.Count > 0 Then
                l_nodo.Checked = True
            End If

            If l_nodo.ChildNodes.Count > 0 Then
                s_seleccionarPlaneadas(p_dtt, l_nodo.ChildNodes)
            End If

        Next
        dtv = Nothing
    End Sub

    ''' <summary>
    ''' Resets visibility before binding, so modes hidden earlier start out visible.
    ''' </summary>
    Private Sub s_inicializarcontroles()
        Me.Div1.Visible = True
        Me.trv_items.Visible = True
        Me.trv_temparios.Visible = True
    End Sub

#End Region

#Region "Funciones"
#End Region

#Region "WebForms"
    ''' <summary>
    ''' Binding runs only on the first request; later requests rely on ViewState. The third radio
    ''' item is hidden on every request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Me.s_enlazar(Me.a_int_idRegistro)
        End If

        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub
#End Region

End Class
End Namespace
