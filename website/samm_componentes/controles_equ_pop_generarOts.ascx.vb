' Lets a user pick a service type, zones, third parties and equipment for the campaign whose id is
' passed in, and creates one work-order document per checked equipment item, each filled with the
' task items ticked in a tempario tree. s_establecerParametro stores the campaign id, binds the
' lookups and builds the first two tree levels. The third tree level is loaded on demand. Choosing
' zones re-filters the third-party lookup, and choosing a third party fills the equipment list. On
' accept, each checked equipment item gets a document, a campaign link and a copy of the checked
' tree nodes as document items.
Imports System.Collections.Generic
Imports System.Web.UI.WebControls
Imports website.samm_web.web

Namespace samm_componentes
Public Class controles_equ_pop_generarOts
    Inherits Componente

    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents busTiposervicio As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rblTodosEquipos As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bumZona As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents Label4 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bumTercero As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents Label5 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chbTodos As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents cblEquipos As Global.System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents trv_detalleTempario As Global.System.Web.UI.WebControls.TreeView
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    ''' <summary>
    ''' Id of the work order most recently inserted, kept in ViewState across postbacks. The
    ''' item-creation functions read it, so it must be set before any items are saved. If the key is
    ''' unset, Nothing converts to 0.
    ''' </summary>
    Private Property a_int_idDocumento As Integer
        Get
            Return ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' The order matters: the campaign id must be stored before the tree is built, because the tree
    ''' reads the campaign record. The onclick attribute hands tree clicks to a client-side
    ''' HandleCheckbox function.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        trv_detalleTempario.Attributes("onclick") = "javascript:HandleCheckbox(event)"
        Me.a_int_idRegistro = CInt(p_str)
        s_inicializarControles()
        s_crearArbolTempario()
    End Sub

    Public Sub s_inicializarControles()
        busTiposervicio.a_str_tabla = "gen_tipoServicio"
        busTiposervicio.s_enlazar()

        bumZona.a_str_tabla = "gen_zona"
        bumZona.s_enlazar()

        s_bindTerceros()
    End Sub

    ''' <summary>
    ''' With no zone chosen the filter is empty, so all third parties are listed. Otherwise only
    ''' those in the chosen zones are listed, for example "3, 5" becomes "id_zona in(3,5)".
    ''' </summary>
    Sub s_bindTerceros()
        bumTercero.a_str_tabla = "ter_tercero"
        bumTercero.a_str_filtros = If(bumZona.ValorSeleccionado <> "", "id_zona in(" & f_str_listaEnteros(bumZona.ValorSeleccionado) & ")", "")
        bumTercero.s_enlazar()
    End Sub

    ''' <summary>
    ''' Rebuilds a comma-separated selection from integers parsed with the invariant culture, so
    ''' only numbers reach the SQL filter. Any piece that is not an integer, including an empty one,
    ''' makes Integer.Parse throw.
    ''' </summary>
    Private Function f_str_listaEnteros(ByVal p_str As String) As String
        Dim ids As New List(Of String)
        For Each parte As String In p_str.Split(","c)
            ids.Add(Integer.Parse(parte.Trim(), System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", ids)
    End Function

    ''' <summary>
    ''' Runs only when a third party is selected; otherwise the list keeps its current items. Item
    ''' values are equipment ids, which s_generarOts later passes to s_generarOT.
    ''' </summary>
    Public Sub s_bindEquipos()
        If bumTercero.ValorSeleccionado <> "" Then
            With cblEquipos
                Dim dtt As DataTable = samm_logica.Equipo.f_dtt_equiposCampana(a_int_idRegistro, True, f_str_empresaActual("equ_campana"), bumTercero.ValorSeleccionado)
                .DataSource = dtt
                .DataTextField = "equipo"
                .DataValueField = "id"
                .DataBind()
            End With
        End If
    End Sub

    Public Sub s_generarOts()
        For Each it As ListItem In cblEquipos.Items
            If it.Selected Then
                s_generarOT(CInt(it.Value))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts a work order of document subtype 2 for one equipment item, named by serial plus
    ''' equipment name. It then links the order to the campaign and copies the checked tree items
    ''' into it. The new id is stored in a_int_idDocumento before s_guardarTempario runs, because
    ''' every saved item attaches to that id.
    ''' </summary>
    Public Sub s_generarOT(p_id_equipo As Integer)
        Dim doc As New capadatos.samm_datos.doc_documento_ot(f_int_usuarioActual)
        Dim campoa As New capadatos.samm_datos.equ_campana_documento_OT(f_int_usuarioActual)
        Dim equ As New capadatos.samm_datos.equ_equipo(p_id_equipo, f_int_usuarioActual)
        Dim dso As New capadatos.samm_datos.doc_subtipoDocumento(2, f_int_usuarioActual)

        With doc
            .a_str_documento_ot = equ.a_str_equipo_serial & " " & equ.a_str_equipo
            .a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(samm_logica.enu_subTipoDocumento.ot, f_str_empresaActual("doc_estadotipodocumento"))
            .a_str_prefijo = dso.a_str_prefijo
            .a_bol_segunTempario = True
            .a_int_id_equipo = p_id_equipo
            .a_int_id_tipoServicio = busTiposervicio.ValorSeleccionado
            .a_int_id_subtipoDocumento = 2
            .a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(samm_logica.enu_subTipoDocumento.ot, f_str_empresaActual("doc_estadoTipoDocumento"))
            .f_strInsertar(f_str_licencia(True), f_str_empresaActual("documento.ot"), Nothing)
            Me.a_int_idDocumento = .a_int_id
        End With

        campoa.a_int_id_campana = Me.a_int_idRegistro
        campoa.a_int_id_documento_ot = doc.a_int_id
        campoa.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_campana"), Nothing)

        s_guardarTempario()
    End Sub

    ''' <summary>
    ''' Builds the root level, with one node per tempario listed in the campaign's
    ''' a_int_id_catalogo_tempario. Each node's value is the tempario id followed by "|", which
    ''' later code uses to recognise root nodes and read their id.
    ''' </summary>
    Private Sub s_crearArbolTempario()
        Dim camp As New capadatos.samm_datos.equ_campana(Me.a_int_idRegistro, f_int_usuarioActual())
        trv_detalleTempario.Nodes.Clear()
        Dim dttTempario As DataTable = capadatos.samm_datos.cat_catalogo_tempario.f_dttcat_catalogo_temparios("id in (" & camp.a_int_id_catalogo_tempario & ")", "", "id,[catalogo.tempario] as tempario", f_str_empresaActual("cat_catalogo.tempario"))
        Dim nodo As TreeNode

        For Each row As DataRow In dttTempario.Rows
            nodo = New TreeNode(CStr(row("tempario")), CStr(row("id") & "|"))
            nodo.SelectAction = TreeNodeSelectAction.None
            nodo.Expand()
            trv_detalleTempario.Nodes.Add(nodo)
        Next
        s_crearSistemas()
    End Sub

    ''' <summary>
    ''' Loads every top-level detail row (parent 0) sorted by id_sistema. For each tempario node, it
    ''' filters the rows to that tempario and adds a child node each time id_sistema changes.
    ''' Because the rows are sorted, each system appears once per tempario. Resetting sistema to -1
    ''' makes the first row of the next tempario always start a node.
    ''' </summary>
    Private Sub s_crearSistemas()
        Dim dttSistemas As DataTable = capadatos.samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_detalleTempario_padre=0", "id_sistema", "id,cat_catalogo_catalogo as item,id_sistema,cat_sistema_sistema as sistema,id_catalogo,[id_catalogo.tempario] as id_tempario", f_str_empresaActual("cat_catalogo.tempario"))
        Dim dttv As New DataView(dttSistemas, "", "", DataViewRowState.CurrentRows)
        Dim nodo As TreeNode
        Dim sistema As Integer = -1

        Dim nneduTempario As TreeNode
        For Each nneduTempario In trv_detalleTempario.Nodes
            dttv.RowFilter = "id_tempario=" & nneduTempario.Value.Split("|")(0)
            For Each row As DataRow In dttv.ToTable.Rows

                If sistema <> row("id_sistema") Then
                    sistema = CInt(row("id_sistema"))
                    If row("id_sistema") = 0 Then
                        ' System 0 gets the resource label instead of a name. A system node's
                        ' value is its id followed by "s", for example "3s".
                        nodo = New TreeNode(Resources.res_etiquetas_cat.noSistema, row("id_sistema") & "s")
                    Else
                        nodo = New TreeNode(CStr(row("sistema")), row("id_sistema") & "s")
                    End If
                    nodo.SelectAction = TreeNodeSelectAction.Expand
                    ' PopulateOnDemand defers loading this node's items until it is expanded,
                    ' which raises TreeNodePopulate and calls s_crearCatalogo.
                    nodo.PopulateOnDemand = True
                    nodo.Expand()
                    nneduTempario.ChildNodes.Add(nodo)
                End If
            Next
            sistema = -1
        Next
    End Sub

    Protected Sub trv_detalleTempario_TreeNodePopulate(sender As Object, e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_detalleTempario.TreeNodePopulate
        s_crearCatalogo(e.Node)
    End Sub

    ''' <summary>
    ''' Walks the checked nodes and saves each one as a document item under the item id found by
    ''' f_int_superior, falling back to 0 at the top level. After each save it records "value@newId"
    ''' in myNodos so later nodes below it can find their parent. A child nests only if its ancestor
    ''' was saved earlier in this loop.
    ''' </summary>
    Private Sub s_guardarTempario()
        Dim equ_campana As New capadatos.samm_datos.equ_campana(Me.a_int_idRegistro, f_int_usuarioActual())
        Dim nodo As TreeNode
        Dim imsole As String = f_str_empresaActual("doc_itemdocumento")
        Dim licencia As String = f_str_licencia(True)
        Dim id_itemDocumento_superior As Integer = 0
        Dim dttDetalleTempario As DataTable = capadatos.samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario] in (" & equ_campana.a_int_id_catalogo_tempario & ") and id_detalleTempario_padre>0", "", "id,id_detalletempario_padre,id_catalogo,cat_catalogo_catalogo as catalogo", imsole)
        Dim dttVdetalleTempario As New DataView(dttDetalleTempario, "", "", DataViewRowState.CurrentRows)
        Dim dttSoportes As DataTable = capadatos.samm_datos.cat_soporteActividad.f_dttcat_soporteActividades("id_detalleTempario in (select id from cat_detalleTempario where [id_catalogo.tempario] in (" & equ_campana.a_int_id_catalogo_tempario & "))", "", "id,id_detalleTempario,id_cargo,seg_cargo_cargo as cargo,seg_cargo_valorHora as valorHora,duracion as duracionPlaneada", imsole)
        Dim dttVSoportes As New DataView(dttSoportes, "", "", DataViewRowState.CurrentRows)
        Dim myNodos As New ArrayList
        Dim superior As Integer = -1

        For Each nodo In trv_detalleTempario.CheckedNodes
            superior = f_int_superior(nodo, myNodos)
            If superior = -1 Then
                superior = id_itemDocumento_superior
            End If

            ' Root values contain "|" and system values contain "s". Item values are only digits
            ' joined by "@", so they go to f_int_crearItem.
            If nodo.Value.Contains("|") Or nodo.Value.Contains("s") Then
                superior = f_int_crearItem_SistemaTempario(nodo, superior, licencia, imsole)
            Else
                superior = f_int_crearItem(nodo, dttVSoportes, dttVdetalleTempario, superior, licencia, imsole)
            End If
            myNodos.Add(nodo.Value & "@" & superior)
        Next
    End Sub

    ''' <summary>
    ''' The first ValuePath segment is the tempario node value, so "7|/3s" gives tempario 7, and
    ''' "3s" gives system 3. Each item node's value is "id_catalogo@detail id", which
    ''' f_int_crearItem splits apart again.
    ''' </summary>
    Private Sub s_crearCatalogo(ByVal p_node As TreeNode)
        Dim dttItems As DataTable = capadatos.samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & CInt(p_node.ValuePath.Split("/")(0).Split("|")(0)) & " and id_sistema=" & CInt(p_node.Value.Split("s")(0)), "", "id,id_catalogo,cat_catalogo_catalogo as item", f_str_empresaActual("cat_detalleTempario"))
        Dim nodo As TreeNode
        For Each row As DataRow In dttItems.Rows
            nodo = New TreeNode(CStr(row("item")), CStr(row("id_catalogo") & "@" & row("id")))
            nodo.SelectAction = TreeNodeSelectAction.None
            nodo.ShowCheckBox = True
            p_node.ChildNodes.Add(nodo)
        Next
    End Sub

    ''' <summary>
    ''' Saves a heading item for a tempario or system node, using the node text and catalogue id 0,
    ''' and returns the new item id for use as a parent.
    ''' </summary>
    Private Function f_int_crearItem_SistemaTempario(ByVal t_node As TreeNode, p_int_idSuperior As Integer, ByVal p_uid As String, p_eid As String) As Integer
        Dim itemdocumento As New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual)

        With itemdocumento
            .a_int_id_documento = Me.a_int_idDocumento
            .a_int_id_itemDocumento_superior = p_int_idSuperior
            .a_str_itemDocumento = CStr(t_node.Text)
            .a_int_id_catalogo = 0
            samm_logica.Documento.f_str_guardarItemDocumento(itemdocumento, True, p_uid, p_eid, f_int_usuarioActual, True, 0, "")
        End With

        Return itemdocumento.a_int_id
    End Function

    ''' <summary>
    ''' Value "12@45" means catalogue 12 and detail row 45. Catalogue type 3 is handled apart: its
    ''' planned quantity is the sum of its support durations for detail 45. The rows whose parent
    ''' detail is 45 are then added beside it, under the same parent.
    ''' </summary>
    Private Function f_int_crearItem(ByVal t_node As TreeNode, ByVal p_dtv_soporte As DataView, ByVal p_dtv_repuestos As DataView, p_int_idSuperior As Integer, ByVal p_uid As String, p_eid As String) As Integer
        Dim dtcatalogo As New capadatos.samm_datos.cat_catalogo(CInt(t_node.Value.Split("@")(0)), f_int_usuarioActual)
        Dim itemdocumento As New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual)

        With itemdocumento
            .a_int_id_catalogo = CInt(t_node.Value.Split("@")(0))
            .a_int_id_documento = Me.a_int_idDocumento
            .a_int_id_itemDocumento_superior = p_int_idSuperior
            .a_str_itemDocumento = CStr(t_node.Text)

            If dtcatalogo.a_int_id_tipoCatalogo() = 3 Then
                Dim dtact As New capadatos.samm_datos.cat_catalogo_actividad(CInt(t_node.Value.Split("@")(0)), f_int_usuarioActual)
                p_dtv_soporte.RowFilter = "id_detalleTempario=" & CInt(t_node.Value.Split("@")(1))
                .a_dbl_cantidadPlaneado = f_dbl_cantidadSoportes(p_dtv_soporte.ToTable)
                samm_logica.Documento.f_str_guardarItemDocumento(itemdocumento, True, p_uid, p_eid, f_int_usuarioActual, True, 0, "")
                'si el item que se inserto es la actividad colocar en el item superior los respuestos
                p_dtv_repuestos.RowFilter = "id_detalleTempario_padre=" & CInt(t_node.Value.Split("@")(1))
                f_str_agregarRepuestosActividad(p_int_idSuperior, p_dtv_repuestos.ToTable, p_uid, p_eid)
            Else
                samm_logica.Documento.f_str_guardarItemDocumento(itemdocumento, True, p_uid, p_eid, f_int_usuarioActual, True, 0, "")
            End If
        End With

        Return itemdocumento.a_int_id
    End Function

    ''' <summary>
    ''' Checks the node's own value and then each ancestor value, nearest first, against the keys
    ''' recorded in myNodos, and returns the item id stored with the first match. It returns -1 if
    ''' nothing matches. For example, ValuePath "7|/3s/12@45" with "3s@100" recorded returns 100.
    ''' </summary>
    Private Function f_int_superior(ByVal p_node As TreeNode, ByVal p_nodes As ArrayList) As Integer
        Dim pos As Integer = p_node.ValuePath.Split("/").Length - 1
        Dim value As String = ""
        Dim id_superior As Integer
        Do While pos >= 0
            value = p_node.ValuePath.Split("/")(pos)
            For Each str As String In p_nodes
                If str.Split("@")(0) = value Then
                    id_superior = CInt(str.Split("@")(1))
                    ' Skips the -1 assignment below so that the matched id is returned.
                    GoTo funcioninicial
                End If
            Next
            pos -= 1
        Loop
        id_superior = -1
funcioninicial:
        Return id_superior
    End Function

    ''' <summary>
    ''' The same itemdocumento instance is refilled and saved for each row. The strings returned by
    ''' each save are joined together into the result.
    ''' </summary>
    Private Function f_str_agregarRepuestosActividad(p_int_idSuperior As Integer, ByVal p_dtt As DataTable, p_uid As String, p_eid As String) As String
        Dim uid As String = ""
        Dim itemdocumento As New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual)

        For Each row As DataRow In p_dtt.Rows
            With itemdocumento
                .a_int_id_catalogo = CInt(row("id_catalogo"))
                .a_int_id_documento = Me.a_int_idDocumento
                .a_int_id_itemDocumento_superior = p_int_idSuperior
                .a_str_itemDocumento = CStr(row("catalogo"))
                uid = uid & samm_logica.Documento.f_str_guardarItemDocumento(itemdocumento, True, p_uid, p_eid, f_int_usuarioActual, True, 0, "")
            End With
        Next
        Return uid
    End Function

    ''' <summary>
    ''' Adds up duracionPlaneada over the filtered support rows, so supports of 1.5 and 2 give 3.5.
    ''' With no rows the total is 0.
    ''' </summary>
    Private Function f_dbl_cantidadSoportes(ByVal p_dtt As DataTable) As Double
        Dim cantidad As Double = 0
        For Each r As DataRow In p_dtt.Rows
            cantidad = cantidad + r("duracionPlaneada")
        Next
        Return cantidad
    End Function

    Protected Sub bumZona_seleccionar(sender As Object, e As System.EventArgs) Handles bumZona.seleccionar
        s_bindTerceros()
    End Sub

    ''' <summary>
    ''' Generates all the work orders first, then reports back to the host through OnAceptar with
    ''' the command "genOT".
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_generarOts()
        MyBase.OnAceptar(Me, New CommandEventArgs("genOT", True))
    End Sub

    Protected Sub bumTercero_seleccionar(sender As Object, e As System.EventArgs) Handles bumTercero.seleccionar
        s_bindEquipos()
    End Sub
End Class
End Namespace
