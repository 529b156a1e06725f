' Shows one outer grid row per contract of the equipment held in a_int_idRegistro, and nests in
' each row a pageable grid of that contract's active fixed visits. s_enlazar loads the outer grid,
' and its RowDataBound binds every nested grid through s_enlazarGrilla, using the date and
' tempario condition built by f_str_filtro. Each outer row's lbk_contrato keeps the contract id in
' CommandArgument and the nested grid's page index, as text, in CommandName. This lets
' s_actualizarCON rebind all nested grids after paging or selection without losing their pages.
' Clicking a nested row selects it and points btn_editar at the maintenance schedule page.
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_equ_inc_contratosEquipo
    Inherits Componente

    ''' <summary>
    ''' Gestiona la carga de página
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, so the labels and the tempario lookup are set
        ' before the postback event handlers run.
        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Gestiona los cambios de página de la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub grd_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs)
        ' The sender is the nested GridView; its naming container is the outer contract row that
        ' hosts it.
        Dim grilla As GridView = sender
        ' Reconstruimos la grilla cambiando de página
        grilla.PageIndex = e.NewPageIndex
        Dim lbk_contrato As LinkButton = grilla.NamingContainer.FindControl("lbk_contrato")
        ' The new page is kept as text in the outer row's CommandName because s_actualizarCON
        ' rebinds every nested grid and reads the page back from there; moving to the third page
        ' stores "2".
        lbk_contrato.CommandName = grilla.PageIndex
        s_actualizarCON()
    End Sub

    ''' <summary>
    ''' Rebinds the nested grid of every outer contract row with the current filter, taking the
    ''' contract id from CommandArgument. An empty CommandName leaves that grid's existing page
    ''' index.
    ''' </summary>
    Private Sub s_actualizarCON()
        Dim lbk_contrato As LinkButton
        Dim grid As GridView
        For Each fila As GridViewRow In grd_contratos.Rows
            grid = fila.FindControl("grd")
            lbk_contrato = fila.FindControl("lbk_contrato")
            If lbk_contrato.CommandName <> "" Then
                ' The stored text is converted implicitly to the Integer page index.
                grid.PageIndex = lbk_contrato.CommandName
            End If
            s_enlazarGrilla(grid, lbk_contrato.CommandArgument, f_str_filtro)
        Next
    End Sub

    Private Sub s_inicializarControles()
        lbl_fechaDesde.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
        lbl_fechaHasta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
        lbl_tempario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_tempario_catalogo_tempario")
        lbl_contrato.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_contrato")

        bus_tempario.s_enlazar()
    End Sub

    ''' <summary>
    ''' After the base binding, reloads the contract list for the equipment in a_int_idRegistro.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_cargarcontratosEquipo()
    End Sub

    Private Sub s_cargarcontratosEquipo()
        Dim dtt_contratos As DataTable
        ' The condition text closes its own parenthesis and appends a group by on the contract id,
        ' so the outer grid gets one row per contract: the id plus the contract name read by a
        ' subquery on cnt_contrato.
        dtt_contratos = cnt_visitaFija.f_dttcnt_visitaFijas("cnt_contratoEquipo_id_equipo=" & a_int_idRegistro & " and active=1  )group by (cnt_contratoequipo_id_contrato  ", "", "cnt_contratoequipo_id_contrato as id, (select contrato from cnt_contrato where cnt_contrato.id= cnt_contratoequipo_id_contrato) as contrato", "")
        grd_contratos.DataSource = dtt_contratos
        grd_contratos.DataBind()
    End Sub

    ''' <summary>
    ''' Binds one nested grid with the active visits of one contract for this equipment. p_filtro is
    ''' appended directly after the equipment id condition. The select list returns '' placeholders
    ''' for contract type and end date, which are filled row by row below, and turns missing
    ''' supplier names into ''.
    ''' </summary>
    Public Sub s_enlazarGrilla(p_grd As GridView, p_int_idcontrato As Integer, Optional p_filtro As String = "")
        ' BASADO EN LA VISITAFIJA
        Dim dtt_unidadesxContrato As DataTable = cnt_visitaFija.f_dttcnt_visitaFijas("cnt_contratoequipo_id_contrato in (" & p_int_idcontrato & ")" & " and active= 1" & " and cnt_contratoEquipo_id_equipo=" & a_int_idRegistro & p_filtro, "", "'' as cnt_contrato_fechafin_ff,[id_documento.ot] as idot, '' as cnt_tipocontrato_tipocontrato, cnt_contratoEquipo_id_contrato as id_contrato, cnt_contratoequipo_id_equipo, id, fecha_ff, case when doc_documento_ot_documento_numero=0 then '' else doc_documento_ot_prefijo end as doc_documento_prefijo, doc_documento_ot_documento_numero as doc_documento_documento_numero, Horometro, [cat_catalogo.tempario_catalogo.tempario] as cat_catalogo_tempario_catalogo_tempario,  '' as cnt_contrato_fechafin_ff, case when ((select ter_tercero_proveedor_tercero from view_cnt_configContrato where id_contratoEquipo = view_cnt_visitaFija.id_contratoEquipo and view_cnt_configContrato.[id_catalogo.tempario]=view_cnt_visitaFija.[id_catalogo.tempario]) IS NULL ) then '' else (select ter_tercero_proveedor_tercero from view_cnt_configContrato where id_contratoEquipo = view_cnt_visitaFija.id_contratoEquipo and view_cnt_configContrato.[id_catalogo.tempario]=view_cnt_visitaFija.[id_catalogo.tempario]) end  as ProveedorConfigContrato,case when ((select ter_tercero_servicio_tercero from view_cnt_contrato where id = view_cnt_visitaFija.cnt_contratoEquipo_id_contrato) IS NULL) then '' else (select ter_tercero_servicio_tercero from view_cnt_contrato where id = view_cnt_visitaFija.cnt_contratoEquipo_id_contrato) end as ProveedorContrato", f_str_empresaActual("cnt_visitafija"))
        ' Para reemplazar los calculados
        dtt_unidadesxContrato.Columns.Add("equ_equipo_equipo")

        ' The equipment name is not in the query, so each row loads an equ_equipo by id to fill
        ' the column added above, creating one object per row.
        Dim equi_equipo_equipo As equ_equipo
        For Each dr As DataRow In dtt_unidadesxContrato.Rows
            equi_equipo_equipo = New equ_equipo(dr("cnt_contratoequipo_id_equipo"), f_int_usuarioActual)
            dr("equ_equipo_equipo") = equi_equipo_equipo.a_str_equipo

        Next

        ' Second pass: each row's contract is loaded to fill the contract type (read with -1 as
        ' the second argument) and the end-date placeholders.
        Dim objcnt_contrato As cnt_contrato
        For Each dr As DataRow In dtt_unidadesxContrato.Rows
            objcnt_contrato = New cnt_contrato(dr("id_contrato"), f_int_usuarioActual)
            dr("cnt_tipocontrato_tipocontrato") = New cnt_tipoContrato(objcnt_contrato.a_int_id_tipoContrato, -1).a_str_tipoContrato
            dr("cnt_contrato_fechafin_ff") = objcnt_contrato.a_dat_fechaFin_ff
            ' A work order id above zero turns the prefix into an HTML link to the work order
            ' page; idot 15 with prefix OT and number 42 gives link text "OT-42" pointing to
            ' id=15. The query already blanks the prefix when the number is 0.
            If CInt(dr("idot")) > 0 Then
                dr("doc_documento_prefijo") = "<a class='lnk' href='../doc/doc_documento_ot.aspx?id=" & dr("idot") & "'>" & dr("doc_documento_prefijo") & "-" & dr("doc_documento_documento_numero") & "</a>"
            End If
        Next

        ' Desencriptamos los cabezotes 
        For Each ColumnaGrilla As DataControlField In p_grd.Columns
            ' A header written as "file,key" is replaced by the resource text; only the first two
            ' comma-separated parts are used.
            If ColumnaGrilla.HeaderText <> "" And ColumnaGrilla.HeaderText.Contains(",") Then
                ColumnaGrilla.HeaderText = f_str_textoDesdeArchivoRecurso(ColumnaGrilla.HeaderText.Split(",")(0), ColumnaGrilla.HeaderText.Split(",")(1))
            End If
        Next
        p_grd.DataSource = dtt_unidadesxContrato
        p_grd.DataBind()
    End Sub

    ''' <summary>
    ''' For nested grid rows, this restores the stored page and then makes cells 2, 4, 6 and 7 post
    ''' back "Select$" plus the row index to that grid, e.g. "Select$3" for the fourth row on the
    ''' page. The cell positions depend on the column order of the nested grid.
    ''' </summary>
    Public Sub grd_equipo_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs)
        ' Seleccionamos la línea si nos hacen y clic
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' A row's NamingContainer is its GridView, and that grid's container is the outer row
            ' holding lbk_contrato.
            Dim grilla As GridView = e.Row.NamingContainer
            Dim lbk_contrato As LinkButton = grilla.NamingContainer.FindControl("lbk_contrato")
            If lbk_contrato.CommandName <> "" Then
                grilla.PageIndex = lbk_contrato.CommandName
            End If
            e.Row.Cells(2).Attributes("OnClick") = Me.Page.ClientScript.GetPostBackClientHyperlink(grilla, "Select$" & e.Row.RowIndex)
            e.Row.Cells(4).Attributes("OnClick") = Me.Page.ClientScript.GetPostBackClientHyperlink(grilla, "Select$" & e.Row.RowIndex)
            e.Row.Cells(6).Attributes("OnClick") = Me.Page.ClientScript.GetPostBackClientHyperlink(grilla, "Select$" & e.Row.RowIndex)
            e.Row.Cells(7).Attributes("OnClick") = Me.Page.ClientScript.GetPostBackClientHyperlink(grilla, "Select$" & e.Row.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' The stored page is reapplied before reading Rows(e.NewSelectedIndex), so the index refers to
    ''' the rows of the page that was clicked.
    ''' </summary>
    Public Sub grdTrabajos_Seleccionar(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs)
        Dim grilla As GridView = sender
        Dim lbk_contrato As LinkButton = grilla.NamingContainer.FindControl("lbk_contrato")
        If lbk_contrato.CommandName <> "" Then
            grilla.PageIndex = lbk_contrato.CommandName
        End If
        Dim int_idContrato As Integer
        ' The selected row's lbl_id text is converted implicitly to Integer, so non-numeric text
        ' throws.
        int_idContrato = CType(grilla.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label).Text
        ' Opens cronogramaMantenimiento in a new window with the value as v. The trailing return
        ' false stops the button from posting back.
        CType(btn_editar, Web.UI.WebControls.ImageButton).OnClientClick = "window.open('../cnt/cronogramaMantenimiento.aspx?v=" & int_idContrato & "','_blank');return false;"
        CType(btn_editar, Web.UI.WebControls.ImageButton).Enabled = True

        ' Para actualizar la grilla anidada
        s_actualizarCON()

    End Sub

    ''' <summary>
    ''' Applies the filters by reloading the outer grid; its RowDataBound rebinds each nested grid
    ''' with the result of f_str_filtro.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_cargarcontratosEquipo()

    End Sub

    ''' <summary>
    ''' Builds extra condition text, which is empty when nothing is chosen. A date equal to
    ''' 01/01/0001 00:00, the DateTime default, counts as not chosen. With only an end date and
    ''' tempario 7 the result is "and fecha_ff &lt;= &lt;date&gt; and [id_catalogo.tempario]=7".
    ''' </summary>
    Private Function f_str_filtro() As String

        Dim result As String = ""

        If fec_fecha_ini.FechaSeleccionada <> CDate("01/01/0001 00:00") Then
            result = "and fecha_ff >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_ini.FechaSeleccionada) & ""
        End If

        If fec_fecha_fin.FechaSeleccionada <> CDate("01/01/0001 00:00") Then
            If result = "" Then
                result = "and fecha_ff <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fin.FechaSeleccionada) & ""
            Else
                result += "and fecha_ff <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fin.FechaSeleccionada)
            End If
        End If

        ' A tempario value of 0 or less adds no condition.
        If bus_tempario.ValorSeleccionado > 0 Then
            result += " and [id_catalogo.tempario]=" & bus_tempario.ValorSeleccionado
        End If

        Return result
    End Function

    ''' <summary>
    ''' Changing the outer page reloads the contract list, which also rebinds the nested grids of
    ''' the newly shown rows.
    ''' </summary>
    Protected Sub grd_contratos_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_contratos.PageIndexChanging
        grd_contratos.PageIndex = e.NewPageIndex
        s_cargarcontratosEquipo()
    End Sub

    ''' <summary>
    ''' Each contract row's nested grid is set to pages of 10 rows and bound with the contract id
    ''' from CommandArgument and the current filter.
    ''' </summary>
    Protected Sub grd_contratos_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_contratos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim grd_interno As GridView = e.Row.FindControl("grd")
            Dim lbk_contrato As LinkButton = e.Row.FindControl("lbk_contrato")
            grd_interno.AllowPaging = True
            grd_interno.PageSize = 10
            s_enlazarGrilla(grd_interno, lbk_contrato.CommandArgument, f_str_filtro)
        End If
    End Sub

End Class
End Namespace
