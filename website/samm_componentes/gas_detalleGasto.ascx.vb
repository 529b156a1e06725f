' Shows the detail lines of the expense record in a_int_idRegistro in a grid, with each line's
' linked work-order codes, equipment names as a tooltip, and an attachments control. s_enlazar is
' the entry point: it clears the selected detail, sets the add, edit and delete buttons from the
' document state and permissions, and calls s_cargarGrilla, which builds m_dtt_tableFinal through
' s_estructuraDetalleGasto and binds it. Clicking a row stores that detail's id in ViewState and
' points the edit button at a popup for it. Deleting deactivates the detail's work-order links and
' then the detail, and rebinds.
Imports samm_logica
Imports capadatos.samm_datos




Namespace samm_componentes
Public Partial Class controles_doc_inc_detalleGasto
    Inherits Componente

#Region "Propiedades"


    ''' <summary>
    ''' Filled by s_cargarGrilla just before DataBind, with every column typed as String and rows in
    ''' grid order, so RowDataBound can match rows by index. It is not persisted, so it only holds
    ''' data during a request that reloads the grid.
    ''' </summary>
    Private m_dtt_tableFinal As DataTable


    ''' <summary>
    ''' Kept in ViewState so the clicked row survives postbacks; 0 means no row is selected, and
    ''' each s_enlazar call resets it to 0.
    ''' </summary>
    Public Property a_int_idDetalle As Integer
        Get
            Return ViewState("a_int_idDetalle")
        End Get
        Set(value As Integer)
            ViewState("a_int_idDetalle") = value
        End Set
    End Property



#End Region

#Region "Eventos"
    Protected Sub gri_detalle_Seleccionar(sender As Object, e As GridViewCommandEventArgs) Handles grd_items.RowCommand
        ' CommandArgument is the row index posted by the "Select$" script that Render attaches, so
        ' the id comes from that row's lbl_id label.
        a_int_idDetalle = CType(grd_items.Rows(e.CommandArgument).FindControl("lbl_id"), Label).Text
        ' The edit button now opens the popup on the client for this detail and returns false, so
        ' it never posts back.
        CType(bti_editar, ImageButton).OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&id=" & a_int_idDetalle & "');return false;"

    End Sub


    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        ' Needs both a selected row and the delete permission; otherwise nothing happens.
        If (a_int_idDetalle > 0) AndAlso f_bln_validarPermiso("gas_detalleGasto", "eliminar", False) Then
            Dim l_gas_detalleGasto As New gas_detalleGasto(a_int_idDetalle, samm_web.web.f_int_usuarioActual)
            ' Every link row between this detail and work orders is loaded and deactivated one by
            ' one, and only then the detail itself.
            Dim l_dtt_Detalle = gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("id_detalleGasto=" & a_int_idDetalle, "", "id", "")

            For Each detalle As DataRow In l_dtt_Detalle.Rows
                Dim l_gas_docDetalleGasto As New gas_documento_ot_detalleGasto(detalle("id"), samm_web.web.f_int_usuarioActual)
                l_gas_docDetalleGasto.a_bol_active = 0
                l_gas_docDetalleGasto.f_strActivar(Nothing)
            Next
            l_gas_detalleGasto.a_bol_active = 0
            l_gas_detalleGasto.f_strActivar(Nothing)

            ' Rebinding also resets a_int_idDetalle to 0, so another delete needs a new selection.
            s_enlazar(a_int_idRegistro)
        End If
    End Sub

    Protected Sub grd_items_DataBound(sender As Object, e As EventArgs) Handles grd_items.DataBound
        Dim l_itemdetalleGasto As Integer = 0

        For Each item As GridViewRow In grd_items.Rows
            ' Loads the detail with user -1 only to read back its id as an integer for the
            ' attachments control.
            l_itemdetalleGasto = New gas_detalleGasto(CType(item.FindControl("lbl_id"), Label).Text, -1).a_int_id
            Dim l_itemControlAdjunto As samm_controles.adjunto = item.FindControl("adjuntos")
            l_itemControlAdjunto.str_nombre_tabla = "gas_detalleGasto"
            l_itemControlAdjunto.int_id_documento = l_itemdetalleGasto
            l_itemControlAdjunto.str_tabla = "gas_detalleGasto"
            ' Each row's attachment control is tied to the gas_detalleGasto table and that row's
            ' detail id.
            l_itemControlAdjunto.s_enlazar(a_int_idRegistro)
        Next
    End Sub

    Protected Sub grd_items_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_items.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim rowIndex As Integer = e.Row.RowIndex
            ' Guards against rows that have no matching entry in m_dtt_tableFinal; column 5 gets
            ' the comma-joined equipment names.
            If rowIndex < m_dtt_tableFinal.Rows.Count Then
                Dim l_str_equipo = m_dtt_tableFinal.Rows(rowIndex)("equipo").ToString()
                e.Row.Cells(5).ToolTip = l_str_equipo
            End If
        End If
    End Sub
#End Region

#Region "Metodos"

    Protected Overrides Sub Render(writer As System.Web.UI.HtmlTextWriter)
        ' Para cada fila en el grid
        For l_int_i As Integer = 0 To grd_items.Rows.Count - 1
            ' Para cada columna en la fila
            For l_int_j As Integer = 0 To grd_items.Columns.Count - 5
                ' The inner loop stops at Columns.Count - 5, so with 10 columns cells 0 to 5 are
                ' clickable and the last four are not. Doing this in Render registers the postback
                ' references for event validation.
                grd_items.Rows(l_int_i).Cells(l_int_j).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grd_items, "Select$" & l_int_i, True)
            Next

        Next

        MyBase.Render(writer)
    End Sub
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idDetalle = 0

        If (a_int_idRegistro > 0) Then
            Dim l_gasto As New gas_gasto(a_int_idRegistro, samm_web.web.f_int_usuarioActual)
            ' Looks up the id of state "CER" for document type 11 in the current company; an
            ' expense in that state gets all buttons disabled.
            Dim l_int_estadoDocumentoDoEquipo As Integer = Documento.f_int_estadoDocumento("CER", 11, samm_web.web.f_str_empresaActual("gasto"))
            If (l_gasto.a_int_id_estadoTipoDocumento = l_int_estadoDocumentoDoEquipo) Then
                s_ocultarControles()
            Else
                s_mostrarControles()
                ' Permissions narrow the buttons that s_mostrarControles just enabled.
                CType(bti_editar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "editar")
                CType(bti_agregar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "crear")
                CType(bti_eliminar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "eliminar")

                CType(bti_agregar, ImageButton).OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&gas=" & a_int_idRegistro & "');return false;"
                ' Edit stays inert until a row click gives it a popup script.
                CType(bti_editar, ImageButton).OnClientClick = "return false;"

            End If


            s_cargarGrilla()
        Else
            ' With no expense record the buttons are disabled and the grid is not rebound.
            s_ocultarControles()
        End If
    End Sub

    Private Sub s_cargarGrilla()
        m_dtt_tableFinal = New DataTable
        ' Only active details of this expense, limited to the listed columns.
        Dim l_dttgastoDetalleGasto = gas_detalleGasto.f_dttgas_detalleGastos("active=1 and [id_documento.gasto]=" & a_int_idRegistro, "", "id,cat_catalogo_codigoInventario,detalleGasto,fecha_ff,valor,cantidad", samm_web.web.f_str_empresaActual("gas_detalleGasto"))
        ' Two empty columns, filled per row by s_estructuraDetalleGasto.
        l_dttgastoDetalleGasto.Columns.Add("doc_documento_ot_documento_ot")
        l_dttgastoDetalleGasto.Columns.Add("equipo")

        ' With no details, m_dtt_tableFinal keeps no columns and the grid binds to an empty table.
        If l_dttgastoDetalleGasto.Rows.Count > 0 Then
            Dim l_OTDocumentos As String = String.Empty
            m_dtt_tableFinal.TableName = l_dttgastoDetalleGasto.TableName
            For Each columna As DataColumn In l_dttgastoDetalleGasto.Columns
                m_dtt_tableFinal.Columns.Add(columna.ColumnName, GetType(String))
            Next

            s_estructuraDetalleGasto(l_dttgastoDetalleGasto)
        End If

        Me.grd_items.DataSource = m_dtt_tableFinal
        Me.grd_items.DataBind()

    End Sub

    Private Sub s_estructuraDetalleGasto(p_dtt_gastos As DataTable)
        Dim l_dttRowCargar As DataRow
        ' One query for all detail ids, grouped so that each distinct detail, work order and
        ' equipment combination appears once, with prefix and number joined into prefijo. It runs
        ' only when there is at least one id.
        Dim l_dttDetalleGastoDocumentos = gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("active = 1 and id_detalleGasto in (" & Miscelanea.f_str_campoToComas(p_dtt_gastos, "id", ",") & ")) group by([id_detallegasto]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]),([id_documento.ot]),([doc_documento.ot_id_equipo]" _
                                                                                                            , " id_detallegasto desc " _
                                                                                                            , "[id_detallegasto],doc_documento_ot_prefijo +'-'+ cast (doc_documento_ot_documento_numero as varchar (45)) as prefijo,[id_documento.ot] as id_ot,[doc_documento.ot_id_equipo] as id_equipo",
                                                                                                              samm_web.web.f_str_empresaActual("gas_detallegasto"))

        'tabla virtual para obtener - id.detalleGasto - doc_documento_ot_documento_ot
        Dim ls_technicianVw As New DataView(l_dttDetalleGastoDocumentos, "", "", DataViewRowState.CurrentRows)
        Dim l_str_ot As String = String.Empty

        Dim l_dtt_datosEquipo As New DataTable
        Dim l_str_descripcionEquipo As String = String.Empty
        For Each l_dtt_row As DataRow In p_dtt_gastos.Rows
            l_str_ot = ""
            l_dttRowCargar = m_dtt_tableFinal.NewRow
            ' Narrows the view to the link rows of the current detail.
            ls_technicianVw.RowFilter = "id_detallegasto=" & l_dtt_row("id")
            If ls_technicianVw.Count > 0 Then
                ' Two linked work orders give both codes in one comma-separated string.
                l_str_ot = Miscelanea.f_str_campoToComas(ls_technicianVw.ToTable, "prefijo", ",")
                l_dtt_row("doc_documento_ot_documento_ot") = l_str_ot

                Dim l_str_idEquipo = Miscelanea.f_str_campoToComas(ls_technicianVw.ToTable, "id_equipo", ",")
                ' One equipment query per detail that has links; details without links keep their
                ' new columns empty.
                l_dtt_datosEquipo = equ_equipo.f_dttequ_equipos("id in (" & l_str_idEquipo & ")", "", "id,equipo", samm_web.web.f_str_empresaActual())
                If l_dtt_datosEquipo.Rows.Count > 0 Then
                    l_str_descripcionEquipo = Miscelanea.f_str_campoToComas(l_dtt_datosEquipo, "equipo", ",")
                Else
                    l_str_descripcionEquipo = ""
                End If
                l_dtt_row("equipo") = l_str_descripcionEquipo

            End If
            Dim l_int_campo As Integer = 0
            For Each columna As DataColumn In p_dtt_gastos.Columns
                ' Copies the row, now holding codes and equipment names, into the string-typed
                ' final table by column name.
                l_dttRowCargar(columna.ColumnName) = l_dtt_row(columna.ColumnName)
                l_int_campo += 1
            Next
            m_dtt_tableFinal.Rows.Add(l_dttRowCargar)
        Next
    End Sub

    Private Sub s_mostrarControles()
        CType(bti_agregar, ImageButton).Enabled = True
        CType(bti_editar, ImageButton).Enabled = True
        CType(bti_eliminar, ImageButton).Enabled = True
    End Sub
    Private Sub s_ocultarControles()
        CType(bti_agregar, ImageButton).Enabled = False
        CType(bti_editar, ImageButton).Enabled = False
        CType(bti_eliminar, ImageButton).Enabled = False
    End Sub

#End Region

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Registered on every load, so the client-side ocultar_bocadillo runs after each page
        ' load.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub
End Class
End Namespace
