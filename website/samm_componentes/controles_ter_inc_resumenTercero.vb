' Builds a summary panel for one third party out of up to four grids (client, supplier,
' manufacturer, prospect) held in a four-item DataList. s_enlazar binds the DataList first so that
' its items exist. It then loads the third party and binds only the grids whose role flags are
' set. Each grid method pulls a summary table, swaps resource keys for label text and sets its
' item's title through s_establecerTextoRecurso. The client grid also splits "x/y" values into two
' parts and attaches filtered links to document lists. Every grid and label lookup depends on the
' fixed item positions 0 to 3.
Imports System.Web.UI
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_ter_inc_resumenTercero
    Inherits Componente

#Region " CONTROLES EN PÁGINA "
    Protected WithEvents dtl As System.Web.UI.WebControls.DataList 
#End Region
#Region " ENLAZAR "

    ''' <summary>
    ''' Stores the id in a_int_idRegistro, which every grid method reads, so it must be set before
    ''' any of them runs.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)

        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id

        ' The DataList must be bound before the grid methods run, because they and
        ' s_establecerTextoRecurso reach into dtl.Items(0) to dtl.Items(3). The grid of any role
        ' the third party lacks stays unbound in its item.
        s_creardtl()

        Dim tpv As New capadatos.samm_datos.ter_tercero(a_int_idRegistro, f_int_usuarioActual)
        If tpv.a_bol_esCliente Then
            s_enlazarGrillaCliente()
        End If
        If tpv.a_bol_esProveedor Then
            s_enlazarGrillaProveedor()
        End If
        If tpv.a_bol_esFabricante Then
            s_enlazarGrillaFabricante()
        End If
        If tpv.a_bol_esProspecto Then
            s_enlazarGrillaProspecto()
        End If

        ' A horizontal form stacks the grids vertically, and any other form lays them side by
        ' side.
        If f_bol_formularioHorizontal() Then
            dtl.RepeatDirection = WebControls.RepeatDirection.Vertical
        Else
            dtl.RepeatDirection = WebControls.RepeatDirection.Horizontal
        End If
    End Sub
    ''' <summary>
    ''' Fills the client grid in item 0. Summary rows are addressed by fixed position (3, 5, 6 and
    ''' 7), so the summary table must return at least eight rows in that order. dato1 starts as a
    ''' copy of dato for every row. Rows 5 and 6 are then split into two parts with links, and rows
    ''' 3 and 7 get a link only when related records exist.
    ''' </summary>
    Private Sub s_enlazarGrillaCliente()
        ' The current company is passed only when ter_tercero is a multi-company table, otherwise
        ' an empty string. The months window comes from f_int_mesesAnteriores.
        Dim rst As DataTable = capadatos.samm_datos.ter_tercero.f_dtt_resumenCliente(a_int_idRegistro, f_int_mesesAnteriores(), IIf(aplicacion.f_bol_tablaMultiempresa("ter_tercero"), f_str_empresaActual, ""))

        ' dtt_cot, dtv_sol and dtv_ot hold this client's active quotes, requests and work orders,
        ' and serve only to test whether any exist.
        Dim dtt_cot As DataTable = capadatos.samm_datos.doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("doc_documento_cotizacion_id_tercero_cliente = " & a_int_idRegistro & "and active = 1", "", "id", "")
        Dim dtv_sol As New DataView(capadatos.samm_datos.doc_documento_solicitud.f_dttdoc_documento_solicitudes("doc_documento_solicitud_id_tercero_cliente = " & a_int_idRegistro & "and active = 1", "", "id,doc_documento_solicitud_doc_estadotipodocumento_estadotipodocumento_codigo", ""))
        Dim dtv_ot As New DataView(capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes("doc_documento_ot_id_tercero_cliente = " & a_int_idRegistro & "and active = 1", "", "id,doc_documento_ot_doc_estadotipodocumento_estadotipodocumento_codigo", ""))

        s_establecerTextoRecurso(rst, "terceroCliente")

        ' These are the extra columns the grid binds to: dato1 and dato2 hold the parts of a split
        ' value, link and link2 their targets, and separador the text shown between them.
        rst.Columns.Add("dato1")
        rst.Columns.Add("link2")
        rst.Columns.Add("dato2")
        rst.Columns.Add("link")
        rst.Columns.Add("separador")

        For Each l_dtr As DataRow In rst.Rows
            l_dtr("dato1") = l_dtr("dato")
        Next


        Dim dato As String = ""




        ' Row 5 is split the same way in both branches. For a dato of "3/10", dato1 gets "3" and
        ' dato2 gets "10". Without a "/", dato2 stays empty while separador is still set. Links
        ' are added only when the client has active requests.
        If dtv_sol.ToTable.Rows.Count > 0 Then


            dato = rst.Rows(5)("dato").ToString
            rst.Rows(5)("dato1") = dato.Split("/")(0)
            If dato.Split("/").Length > 1 Then
                rst.Rows(5)("dato2") = dato.Split("/")(1)
            End If
            rst.Rows(5)("separador") = "/"

            If dtv_sol.ToTable.Rows.Count > 0 Then
                ' link points to this client's request list with states CER and CAN excluded, and
                ' link2 to all of this client's requests. f_str_registrarFiltro turns each filter
                ' into the qry value.
                rst.Rows(5)("link") = "~/forms/doc/doc_documento_solicitud.aspx?qry=" & web.f_str_registrarFiltro("doc_documento_solicitud_doc_estadotipodocumento_estadotipodocumento_codigo <>'CER' and doc_documento_solicitud_doc_estadotipodocumento_estadotipodocumento_codigo <>'CAN' and doc_documento_solicitud_id_tercero_cliente=" & a_int_idRegistro)
            End If
            dtv_sol.RowFilter = ""
            rst.Rows(5)("link2") = "~/forms/doc/doc_documento_solicitud.aspx?qry=" & web.f_str_registrarFiltro("doc_documento_solicitud_id_tercero_cliente=" & a_int_idRegistro)

        Else

            dato = rst.Rows(5)("dato").ToString
            rst.Rows(5)("dato1") = dato.Split("/")(0)
            If dato.Split("/").Length > 1 Then
                rst.Rows(5)("dato2") = dato.Split("/")(1)
            End If
            rst.Rows(5)("separador") = "/"

        End If


        ' Row 6 follows the same pattern for work orders, with the same CER and CAN exclusion on
        ' link.
        If dtv_ot.ToTable.Rows.Count > 0 Then


            dato = rst.Rows(6)("dato").ToString
            rst.Rows(6)("dato1") = dato.Split("/")(0)
            If dato.Split("/").Length > 1 Then
                rst.Rows(6)("dato2") = dato.Split("/")(1)
            End If
            rst.Rows(6)("separador") = "/"

            If dtv_ot.ToTable.Rows.Count > 0 Then
                rst.Rows(6)("link") = "~/forms/doc/doc_documento_ot.aspx?qry=" & web.f_str_registrarFiltro("doc_documento_ot_doc_estadotipodocumento_estadotipodocumento_codigo <>'CER' and doc_documento_ot_doc_estadotipodocumento_estadotipodocumento_codigo <>'CAN' and doc_documento_ot_id_tercero_cliente=" & a_int_idRegistro)
            End If
            dtv_ot.RowFilter = ""
            rst.Rows(6)("link2") = "~/forms/doc/doc_documento_ot.aspx?qry=" & web.f_str_registrarFiltro("doc_documento_ot_id_tercero_cliente=" & a_int_idRegistro)

        Else

            dato = rst.Rows(6)("dato").ToString
            rst.Rows(6)("dato1") = dato.Split("/")(0)
            If dato.Split("/").Length > 1 Then
                rst.Rows(6)("dato2") = dato.Split("/")(1)
            End If
            rst.Rows(6)("separador") = "/"

        End If


        ' Row 7 gets a quote link, and row 3 below gets a contract link, only when the client has
        ' at least one active record of that kind.
        If dtt_cot.Rows.Count > 0 Then

            rst.Rows(7)("link") = "~/forms/doc/doc_documento_cotizacion.aspx?qry=" & web.f_str_registrarFiltro("doc_documento_cotizacion_id_tercero_cliente=" & a_int_idRegistro)
        End If

        Dim dtt_cnt As DataTable = capadatos.samm_datos.cnt_contrato.f_dttcnt_contratos("id_tercero = " & a_int_idRegistro & "and active = 1", "", "id", "")
        If dtt_cnt.Rows.Count > 0 Then
            rst.Rows(3)("link") = "~/forms/cnt/cnt_contrato.aspx?qry=" & web.f_str_registrarFiltro("id_tercero=" & a_int_idRegistro)
        End If

        ' Each DataList item holds a GridView named grd, and item 0 is the client slot.
        Dim grd As WebControls.GridView = dtl.Items(0).FindControl("grd")
        grd.DataSource = rst
        grd.DataBind()

    End Sub
    Private Sub s_enlazarGrillaProveedor()
        Dim rst As DataTable
        rst = capadatos.samm_datos.ter_tercero.f_dtt_resumenProveedor(a_int_idRegistro, IIf(aplicacion.f_bol_tablaMultiempresa("ter_tercero"), f_str_empresaActual, ""))
        s_establecerTextoRecurso(rst, "TerceroProveedor")

        ' Adds the same extra columns as the client grid and leaves them empty, so all four grids
        ' share one column set. Here dato1 is only a copy of dato.
        rst.Columns.Add("link")
        rst.Columns.Add("link2")
        rst.Columns.Add("dato2")
        rst.Columns.Add("separador")
        rst.Columns.Add("dato1")

        For Each l_dtr As DataRow In rst.Rows
            l_dtr("dato1") = l_dtr("dato")
        Next

        Dim grd As WebControls.GridView = dtl.Items(1).FindControl("grd")
        grd.DataSource = rst
        grd.DataBind()

    End Sub
    Private Sub s_enlazarGrillaFabricante()
        Dim rst As DataTable
        rst = capadatos.samm_datos.ter_tercero.f_dtt_resumenFabricante(a_int_idRegistro, IIf(aplicacion.f_bol_tablaMultiempresa("ter_tercero"), f_str_empresaActual, ""))
        s_establecerTextoRecurso(rst, "terceroFabricante")

        rst.Columns.Add("link")
        rst.Columns.Add("link2")
        rst.Columns.Add("dato2")
        rst.Columns.Add("separador")
        rst.Columns.Add("dato1")

        For Each l_dtr As DataRow In rst.Rows
            l_dtr("dato1") = l_dtr("dato")
        Next

        Dim grd As WebControls.GridView = dtl.Items(2).FindControl("grd")
        grd.DataSource = rst
        grd.DataBind()

    End Sub
    ''' <summary>
    ''' Prospect grid in item 3. Every row whose dato is numeric gets a link to this third party's
    ''' quotes, and dato1 copies dato for all rows.
    ''' </summary>
    Private Sub s_enlazarGrillaProspecto()
        Dim rst As DataTable = capadatos.samm_datos.ter_tercero.f_dtt_resumenProspecto(a_int_idRegistro, IIf(aplicacion.f_bol_tablaMultiempresa("ter_tercero"), f_str_empresaActual, ""))
        s_establecerTextoRecurso(rst, "TerceroProspecto")
        rst.Columns.Add("link")
        rst.Columns.Add("link2")
        rst.Columns.Add("dato2")
        rst.Columns.Add("separador")
        rst.Columns.Add("dato1")

        For Each l_dtr As DataRow In rst.Rows
            If IsNumeric(l_dtr("dato")) Then
                l_dtr("link") = "~/forms/doc/doc_documento_cotizacion.aspx?qry=" & web.f_str_registrarFiltro("doc_documento_cotizacion_id_tercero_cliente=" & a_int_idRegistro)
                l_dtr("dato1") = l_dtr("dato")
            Else
                l_dtr("dato1") = l_dtr("dato")
            End If
        Next

        Dim grd As WebControls.GridView = dtl.Items(3).FindControl("grd")
        grd.DataSource = rst
        grd.DataBind()

    End Sub

    ''' <summary>
    ''' Supplies the months window passed to the client summary.
    ''' </summary>
    Private Function f_int_mesesAnteriores() As Integer
        ' por el momento inicializado constante en 4 meses
        Return 4
    End Function

    ''' <summary>
    ''' Binds four placeholder rows so the DataList renders exactly four items, indexed 0 to 3 for
    ''' client, supplier, manufacturer and prospect. The key values themselves are not read in this
    ''' file.
    ''' </summary>
    Private Sub s_creardtl()

        Dim dtt As New DataTable
        dtt.Columns.Add(New DataColumn("key"))

        Dim dtr As DataRow = dtt.NewRow
        dtr("key") = "1"
        dtt.Rows.Add(dtr)

        dtr = dtt.NewRow
        dtr("key") = "2"
        dtt.Rows.Add(dtr)

        dtr = dtt.NewRow
        dtr("key") = "3"
        dtt.Rows.Add(dtr)

        dtr = dtt.NewRow
        dtr("key") = "4"
        dtt.Rows.Add(dtr)

        dtl.DataSource = dtt
        dtl.DataBind()

    End Sub

    ''' <summary>
    ''' Sets the title label of the item matching p_str_recursoTitulo, then translates the row
    ''' labels. Select Case compares exact spellings, including the capital T in "TerceroProveedor"
    ''' and "TerceroProspecto", so any other key leaves every title untouched.
    ''' </summary>
    Private Sub s_establecerTextoRecurso(ByVal p_dtt As DataTable, ByVal p_str_recursoTitulo As String)
        'establece titulo de grilla de Cliente o Proveedor o Fabricante o Prospecto
        Dim str_titulo As String = f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", p_str_recursoTitulo)


        Select Case p_str_recursoTitulo
            Case "terceroCliente"
                CType(dtl.Items(0).FindControl("lbl"), WebControls.Label).Text = str_titulo
            Case "TerceroProveedor"
                CType(dtl.Items(1).FindControl("lbl"), WebControls.Label).Text = str_titulo
            Case "terceroFabricante"
                CType(dtl.Items(2).FindControl("lbl"), WebControls.Label).Text = str_titulo
            Case "TerceroProspecto"
                CType(dtl.Items(3).FindControl("lbl"), WebControls.Label).Text = str_titulo
        End Select


        'establece texto del titulo de cada dato
        For Each l_dtr As DataRow In p_dtt.Rows
            ' On entry descripcion holds a key from res_etiquetas_ter, which is replaced in place
            ' by its text, so the table must have that column.
            l_dtr("descripcion") = f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", l_dtr("descripcion"))
        Next
    End Sub

#End Region

End Class
End Namespace
