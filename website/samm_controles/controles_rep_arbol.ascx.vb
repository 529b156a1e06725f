' A user control that shows the reports available to the current role as a category tree, filled
' on demand, and sends the browser to a report page when a report is picked. Each load builds one
' DataTable of permitted reports plus the category rows they need, then sets the bulk-export
' button's visibility from a catalog permission. On the first request it either redirects to a
' default report or adds the root node, whose children are filled from that table by parent
' category id. Before rendering, the folders on the path to the report named in the "r" query
' value are expanded.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Configuration
Imports System.Web.UI.HtmlControls
Namespace samm_controles
Public Class controles_rep_arbol
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Rebuilt on every load; holds report rows (escategoria 0) and category rows added by
    ''' s_agregaCategoria (escategoria 1), each keyed by "id" with "id_categoria" as its parent.
    ''' </summary>
    Private m_dtt_reportes As DataTable
    Public Event seleccionar As EventHandler
#Region "Eventos"
    ''' <summary>
    ''' Redirects to the report page with the selected node's value as "r", carrying over "key",
    ''' "id" and "t".
    ''' </summary>
    Protected Sub trv_reportes_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv_reportes.SelectedNodeChanged
        Response.Redirect(getIndicadorPage() & f_str_url())
    End Sub
    ''' <summary>
    ''' Raised for nodes with PopulateOnDemand; the node's value is the parent id whose rows become
    ''' its children, so the root (value 0) gets the top-level entries.
    ''' </summary>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_reportes.TreeNodePopulate
        s_crearNodos(e.Node.ChildNodes, e.Node.Value)
    End Sub
#End Region
#Region "Page"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_dtt_reportes = f_dtt_crearTablaReportes()

        Dim loSeg As New Seguridad
        loSeg.s_setPermisos(samm_web.web.f_str_rolActual)
        ' Checked on every request, postbacks included, so the button's visibility always follows
        ' the current role.
        Dim bln_permisoExportar As Boolean = loSeg.f_bol_tienePermisoCatalogo(loSeg.a_int_idPerfil, "rep_exportemasivo", "rep_exportemasivo")
        btn_exportar.Visible = bln_permisoExportar

        ' On the first request this may redirect to a default report; otherwise it adds the root
        ' node, whose children are loaded later on demand.
        If Not IsPostBack Then
            s_inicializarControles()
            s_enlazar()
        End If
    End Sub

    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        s_abrirCarpetaNodoSeleccionado()
    End Sub

    ''' <summary>
    ''' Depth-first search that compares only leaf nodes with the report id and returns the first
    ''' match's ValuePath; a node with children is searched into, never compared itself, and ""
    ''' means not found.
    ''' </summary>
    Private Function f_str_path(ByVal p_int_idReporte As Integer, ByRef p_nodes As TreeNodeCollection) As String
        Dim lstr_path As String = ""


        For Each lnd_nodo As TreeNode In p_nodes
            If lnd_nodo.ChildNodes.Count > 0 Then
                lstr_path = f_str_path(p_int_idReporte, lnd_nodo.ChildNodes)
                If lstr_path = "" Then
                    Continue For
                Else
                    Return lstr_path
                End If
            Else
                If lnd_nodo.Value = p_int_idReporte Then
                    Return lnd_nodo.ValuePath
                End If
            End If

        Next

        Return lstr_path
    End Function

    Private Sub s_abrirCarpetaNodoSeleccionado()
        If Request.QueryString("r") <> "" Then
            ' Expanding everything first makes the on-demand folders load their children, so the
            ' search below can reach the report.
            trv_reportes.ExpandAll()
            Dim lint_idRep As Integer = CInt(Request.QueryString("r"))


            ' The search starts below the root but ValuePath includes the root, so report 15 in
            ' category 3 under category 1 gives "0/1/3/15".
            Dim lstr_path As String = f_str_path(lint_idRep, trv_reportes.Nodes(0).ChildNodes)
            Dim lnd_ulNodes As TreeNodeCollection = trv_reportes.Nodes
            Dim lnd_actual As TreeNode = Nothing

            ' Everything is collapsed, then only the nodes on the path are expanded again, one
            ' segment at a time from the root collection down.
            trv_reportes.CollapseAll()
            Do Until lstr_path = ""
                ' Takes the text before the first "/", expands the matching node and keeps the
                ' rest; for "0/1/3/15" the segments "0", "1" and "3" are handled here and "15" in
                ' the Else branch.
                If lstr_path.Contains("/") Then
                    For Each lnd_node As TreeNode In lnd_ulNodes
                        If lstr_path.Substring(0, lstr_path.IndexOf("/")) = lnd_node.Value Then
                            lnd_node.Expand()
                            lnd_actual = lnd_node
                            lstr_path = lstr_path.Substring(lstr_path.IndexOf("/") + 1)
                            Exit For
                        End If
                    Next
                Else
                    For Each lnd_node As TreeNode In lnd_ulNodes
                        If lstr_path = lnd_node.Value Then
                            lnd_node.Expand()
                            lnd_actual = lnd_node
                            lstr_path = ""
                            Exit For
                        End If
                    Next
                End If

                If lnd_actual IsNot Nothing Then lnd_ulNodes = lnd_actual.ChildNodes
            Loop
            ' "acep=1" is added by f_str_urlPrimerNodo when the default report is a format;
            ' collapsing the root then hides the whole tree.
            If Request.QueryString("acep") = "1" Then
                trv_reportes.Nodes(0).Collapse()
            End If
        End If
    End Sub

#End Region
#Region "procedimientos"
    Private Sub s_inicializarControles()
        ' With neither "r" nor "noreporte" in the query, the request is sent to the first report
        ' and the tree is not built on this request.
        If f_bln_marcarPrimerNodo() Then
            Response.Redirect(getIndicadorPage() & f_str_urlPrimerNodo)
            Return
        End If
        s_calculaAlto()
    End Sub
    Private Sub s_calculaAlto()

        ' The tree height is the screen height from the cookie minus 45 pixels (a cookie value of
        ' 900 gives 855px); without a numeric cookie it is a flat 600px.
        Dim lint_diferenciaAlto As Integer = 45
        Dim lstr_valorAltoPantalla As Integer = 600
        If Request.Cookies("samm_altoPantalla") IsNot Nothing AndAlso IsNumeric(Request.Cookies("samm_altoPantalla").Value) Then
            lstr_valorAltoPantalla = CInt(Request.Cookies("samm_altoPantalla").Value) - lint_diferenciaAlto
        End If

        div_arbol.Style("height") = lstr_valorAltoPantalla.ToString() & "px"
    End Sub
    Public Sub s_enlazar()

        s_crearArbol()
    End Sub

    Sub s_exportarMasivamente(ByVal sender As Object, ByVal e As EventArgs) Handles btn_exportar.Click
        ' Same target as a normal selection, with a flag the report page uses for bulk Excel
        ' export.
        Response.Redirect(getIndicadorPage() & f_str_url() & "&exportarmasivoExcel=1")

    End Sub
    Private Sub s_crearArbol()
        'OBTENER TODAS LAS CATEGORIAS
        Dim ltn_nodoTodos As New TreeNode("TODOS", 0)
        ' The root expands rather than selects, and its value 0 matches categories whose parent id
        ' is 0.
        ltn_nodoTodos.SelectAction = TreeNodeSelectAction.Expand
        ltn_nodoTodos.PopulateOnDemand = True
        ltn_nodoTodos.ImageUrl = "../../images/interfaz/spacer.gif"
        trv_reportes.Nodes.Add(ltn_nodoTodos)

    End Sub
    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
        If m_dtt_reportes Is Nothing Then
            m_dtt_reportes = f_dtt_crearTablaReportes()
        End If
        ' The empty sort keeps table order: reports sorted by category and rep_reporte_orden,
        ' followed by the category rows appended later, so a folder lists its reports before its
        ' subfolders.
        Dim ldv_data As New DataView(m_dtt_reportes, "id_categoria=" & p_int_value, "", DataViewRowState.CurrentRows)
        For Each lrow_dato As DataRow In ldv_data.ToTable().Rows
            If lrow_dato("esCategoria") <> 0 Then 'es categoria
                Dim ltn_nodo As New TreeNode(CStr(lrow_dato("rep_categoria_categoria")), lrow_dato("id"))
                ltn_nodo.SelectAction = TreeNodeSelectAction.Expand
                ltn_nodo.PopulateOnDemand = True
                ltn_nodo.ImageUrl = "~/images/iconos/folder.gif"
                ' When a report is requested, folders start collapsed so that only the path opened
                ' in PreRender ends up expanded.
                If Request.QueryString("r") <> "" Then
                    ltn_nodo.Collapse()
                Else
                    ltn_nodo.Expand()
                End If

                p_tnc_nodos.Add(ltn_nodo)
            Else
                Dim ltn_nodo As New TreeNode(CStr(lrow_dato("reporte")), lrow_dato("id"))
                ltn_nodo.SelectAction = TreeNodeSelectAction.Select
                If CBool(lrow_dato("basica")) Then
                    ltn_nodo.ImageUrl = "../../images/iconos/reporte_basico.gif"
                End If

                p_tnc_nodos.Add(ltn_nodo)
                ' Selecting the requested report keeps SelectedValue in step with the URL for
                ' later redirects.
                If Request.QueryString("r") <> "" AndAlso lrow_dato("id") = Request.QueryString("r") Then
                    ltn_nodo.Select()
                End If

            End If
        Next
    End Sub

    Private Function f_str_url() As String
        ' "key" is always passed on, while "id" and "t" are added only when they are present.
        Dim lstr_url As String = "?r=" & trv_reportes.SelectedValue & "&key=" & Request.QueryString("key")
        If Request.QueryString("id") <> "" Then
            lstr_url = lstr_url & "&id=" & Request.QueryString("id")
        End If
        If Request.QueryString("t") <> "" Then
            lstr_url = lstr_url & "&t=" & Request.QueryString("t")
        End If
        Return lstr_url
    End Function
    ''' <summary>
    ''' Loads the permitted reports, then, for each category with at least one row directly under
    ''' it, adds that category and its missing ancestors so every report has a full chain of parents
    ''' up to the root.
    ''' </summary>
    Private Function f_dtt_crearTablaReportes() As DataTable
        Dim ldtt_reportes As DataTable
        'OBTENER TODAS LAS CATEGORIAS Y REPORTES Y LOS MERGEAMOS EN UN GRAN DATATABLE
        ldtt_reportes = capadatos.samm_datos.rep_reporte_categoria.f_dttrep_reporte_categorias(f_str_filtro, _
                                                                         "id_categoria asc,rep_reporte_orden asc", _
                                                                         "id_categoria,rep_categoria_categoria,id_reporte as id,rep_reporte_reporte as reporte,rep_reporte_tieneGraficos as grafico,rep_reporte_esformato,0 as escategoria, rep_reporte_basica as basica", _
                                                                         samm_web.web.f_str_empresaActual("rep_reporte"))

        'CADA REPORTE NECESITA SU O SUS PADRES, PUES SIN PADRE NO TENDRA SENTIDO
        Dim ldtt_categorias As DataTable = capadatos.samm_datos.rep_categoria.f_dttrep_categorias("", "", "id,id_categoria,categoria", samm_web.web.f_str_empresaActual("rep_categoria"))
        Dim ldv_data As New DataView(ldtt_reportes)
        For Each lrow_categoria As DataRow In ldtt_categorias.Rows
            ldv_data.RowFilter = "id_categoria=" & lrow_categoria("id")
            If ldv_data.Count > 0 Then
                s_agregaCategoria(ldtt_categorias, ldtt_reportes, lrow_categoria("id"), _
                                  lrow_categoria("id_categoria"), lrow_categoria("categoria"))
            End If
        Next

        Return ldtt_reportes

    End Function

    ''' <summary>
    ''' Adds the category only if no category row with that id exists yet, then recurses to its
    ''' parent while the parent id is above 0 and found in the categories table; e.g. 7 with parent
    ''' 3 with parent 0 adds 7, then 3, and stops. The climb also stops at the first category
    ''' already present.
    ''' </summary>
    Private Sub s_agregaCategoria(ByVal p_dtt_categorias As DataTable, ByRef p_dtt_reportes As DataTable, _
                                  ByVal p_int_id_categoria As Integer, ByVal p_int_id_categoriaPadre As Integer, _
                                  ByVal p_str_nombreCategoria As String)
        Dim ldv_data As New DataView(p_dtt_reportes, "escategoria<>0 and id=" & p_int_id_categoria, "", DataViewRowState.CurrentRows)
        If ldv_data.Count = 0 Then
            'LA AGREGAMOS
            Dim lrow_nueva As DataRow = p_dtt_reportes.NewRow
            lrow_nueva("id_categoria") = p_int_id_categoriaPadre
            lrow_nueva("escategoria") = 1
            lrow_nueva("rep_categoria_categoria") = p_str_nombreCategoria
            lrow_nueva("id") = p_int_id_categoria
            lrow_nueva("reporte") = ""
            lrow_nueva("grafico") = False
            lrow_nueva("rep_reporte_esformato") = False
            p_dtt_reportes.Rows.Add(lrow_nueva)
            p_dtt_reportes.AcceptChanges()
            If p_int_id_categoriaPadre > 0 Then
                'VERIFICAR SI LA CATEGORIA PADRE YA ESTA EN EL DATATABLE
                ldv_data = New DataView(p_dtt_categorias, "id=" & p_int_id_categoriaPadre, "", DataViewRowState.CurrentRows)
                If ldv_data.Count > 0 Then
                    'SI NO ESTA, LA AGREGAMOS
                    s_agregaCategoria(p_dtt_categorias, p_dtt_reportes, ldv_data(0)("id"), ldv_data(0)("id_categoria"), ldv_data(0)("categoria"))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a SQL filter for the report query. Role 1 sees every active report, while other roles
    ''' see only reports whose functionality is granted to their profile. "t" limits the report
    ''' category, taken from the document's subtype code when "t" mentions doc_documento and "id" is
    ''' given. "key" letters choose report kinds joined by "or".
    ''' </summary>
    Function f_str_filtro() As String
        Dim lstr_filtro As String = "active=1 and id_reporte in (select id from rep_reporte where active=1 "

        If CDbl(samm_web.web.f_str_rolActual) = 1 Then
            lstr_filtro = lstr_filtro & ")"
        Else
            lstr_filtro = lstr_filtro & "and id_funcionalidad in (select id_funcionalidad from seg_perfil_funcionalidad where active=1 and id_perfil=" & samm_web.web.f_str_rolActual & "))"
        End If

        If Request.QueryString("t") <> "" Then
            If Request.QueryString("t").Contains("doc_documento") And Request.QueryString("id") <> "" Then
                Dim reporte_categoria = New doc_subtipoDocumento(New doc_documento(CInt(Request.QueryString("id")), -1).a_int_id_subtipoDocumento, -1).a_str_subtipoDocumento_codigo
                lstr_filtro = lstr_filtro & " and reporte_categoria='" & reporte_categoria & "'"
            Else
                lstr_filtro = lstr_filtro & " and reporte_categoria='" & Request.QueryString("t").Replace("'", "''") & "'"
            End If
        End If


        'TIPOS DE REPORTES A TRAER
        If Request.QueryString("key") <> "" AndAlso Not (Request.QueryString("key").Contains("r") And Request.QueryString("key").Contains("f") And Request.QueryString("key").Contains("i")) Then
            lstr_filtro = lstr_filtro & " and ("
            Dim lbln_conOper As Boolean = False
            If Request.QueryString("key").Contains("r") Then
                lstr_filtro = lstr_filtro & "" &
                          IIf(lbln_conOper, "or ", "") _
                         & "rep_reporte_esFormato=0"
                lbln_conOper = True
            End If

            If Request.QueryString("key").Contains("f") Then
                lstr_filtro = lstr_filtro & "" &
                        IIf(lbln_conOper, " or ", "") _
                       & "rep_reporte_esFormato=1"
                lbln_conOper = True
            End If

            If Request.QueryString("key").Contains("i") Then
                lstr_filtro = lstr_filtro & "" &
                        IIf(lbln_conOper, " or ", "") _
                       & "id_reporte in (select id_reporte from rep_indicador where active=1)"
                lbln_conOper = True
            End If

            lstr_filtro = lstr_filtro & ")"
        End If

        Return lstr_filtro
    End Function

    ''' <summary>
    ''' Builds the query string for the default report: the first report row in table order, meaning
    ''' the lowest category id and then rep_reporte_orden, which is not always the first report
    ''' shown in the tree.
    ''' </summary>
    Function f_str_urlPrimerNodo() As String
        'buscar el primer padre
        If m_dtt_reportes Is Nothing Then
            m_dtt_reportes = f_dtt_crearTablaReportes()
        End If

        Dim ldv_nodosPadres As New DataView(m_dtt_reportes, "escategoria=0", "", DataViewRowState.CurrentRows)
        Dim lstr_urlPrimerNodo As String = ""
        If ldv_nodosPadres.Count > 0 Then
            ' Format reports also get "acep=1", so the tree opens collapsed.
            lstr_urlPrimerNodo = "?r=" & ldv_nodosPadres(0)("id")
            Dim lrep_reporte As New rep_reporte(ldv_nodosPadres(0)("id"), -1)
            If lrep_reporte.a_bol_esFormato Then
                lstr_urlPrimerNodo = lstr_urlPrimerNodo & "&acep=1"
            End If
        Else
            ' "noreporte=1" makes f_bln_marcarPrimerNodo false on the next request, so a role with
            ' no reports is not redirected again.
            lstr_urlPrimerNodo = "?noreporte=1"
        End If

        ' Every other incoming parameter is copied over, leaving out only the old "r".
        For Each lstr_key As String In Request.QueryString.AllKeys
            If lstr_key <> "r" Then
                lstr_urlPrimerNodo = lstr_urlPrimerNodo & "&" & lstr_key & "=" & Request.QueryString(lstr_key)
            End If
        Next
        Return lstr_urlPrimerNodo
    End Function

    Function f_bln_marcarPrimerNodo() As Boolean
        ' True only when the query holds neither a report id nor the no-report marker.
        If Request.QueryString("r") = "" And Request.QueryString("noreporte") = "" Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    ''' <summary>
    ''' Uses the second "/"-separated segment of the "reportePredeterminado" app setting, so
    ''' "reportes/rep_x.aspx" gives "rep_x.aspx". An empty or missing setting falls back to
    ''' "rep_indicador.aspx".
    ''' </summary>
    Private Function getIndicadorPage() As String
        Dim cnf = ConfigurationManager.AppSettings("reportePredeterminado")

        If String.IsNullOrEmpty(cnf) Then
            cnf = "rep_indicador.aspx"
        Else
            cnf = cnf.Split("/")(1)
        End If

        Return cnf
    End Function
End Class
End Namespace
