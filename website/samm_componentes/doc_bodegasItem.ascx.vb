' Lists a document's items that still have no warehouse and whose catalog type affects inventory,
' lets the user pick a warehouse for each row, and saves those picks. s_enlazar stores the record
' id and binds only when the id is positive. s_enlazarBodegas binds the grid first and then fills
' the header dropdown and each row's dropdown from the current user's warehouses. The accept
' button runs s_actualizarItems, which saves every row and closes the window only when no save
' returned an error.
Imports samm_logica.samm_negocio
Imports capadatos.samm_datos
Imports website.samm_web.web

Imports samm_logica
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_doc_doc_bodegasItem
    Inherits Componente


    ''' <summary>
    ''' Current user's warehouses, loaded on first need and reused by the header dropdown and every
    ''' row dropdown for the life of this control instance.
    ''' </summary>
    Private m_dtt_bodegas As DataTable = Nothing

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        ' An id of zero or less leaves the grid and dropdowns unbound.
        If a_int_idRegistro > 0 Then
            s_enlazarBodegas()
        End If
    End Sub

    Public Sub s_enlazarBodegas()
        ' Selects this document's items with id_bodega 0 and a catalog, whose catalog subtype is
        ' active and whose catalog type affects inventory, returning only id and catalog name.
        Dim dtt_items As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_bodega=0 and id_catalogo>0 and cat_catalogo_id_subtipoCatalogo in (select cat_subtipoCatalogo.id from cat_subtipoCatalogo inner join cat_tipoCatalogo on cat_tipocatalogo.id=cat_subtipoCatalogo.id_tipocatalogo where cat_subtipoCatalogo.active=1 and cat_tipoCatalogo.afectaInventario=1) and id_documento=" & a_int_idRegistro, "", "id,cat_catalogo_catalogo as catalogo", f_str_empresaActual("doc_itemDocumento"))
        drp_bodegas.AutoPostBack = True
        grd_bodegas.DataSource = dtt_items
        grd_bodegas.DataBind()


        ' A change in the header dropdown runs client-side actualizarBodegas with the grid's
        ' "Bodega" column index instead of posting back.
        drp_bodegas.Attributes.Add("onChange", "javascript:actualizarBodegas('" & drp_bodegas.ClientID & "','" & grd_bodegas.ClientID & "','" & f_int_index("Bodega") & "');return false;")
        If m_dtt_bodegas Is Nothing Then
            m_dtt_bodegas = gen_bodega_usuario.f_dttgen_bodega_usuarios("id_usuario=" & f_int_usuarioActual(), "id_bodega", "id_bodega id,gen_bodega_bodega bodega", f_str_empresaActual)
        End If
        drp_bodegas.DataSource = m_dtt_bodegas
        drp_bodegas.DataTextField = "bodega"
        drp_bodegas.DataValueField = "id"
        drp_bodegas.DataBind()
        ' Index 0 holds a placeholder with an empty value, which s_actualizarItems treats as no
        ' choice.
        drp_bodegas.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))

        Dim dtv_dataview As New DataView(m_dtt_bodegas, "", "", DataViewRowState.CurrentRows)

        ' This runs after grd_bodegas.DataBind, because the grid rows exist only once the grid is
        ' bound.
        For Each dtr_itemSer As GridViewRow In grd_bodegas.Rows
            Dim ddl_bodega As DropDownList = DirectCast(dtr_itemSer.FindControl("drp_bodega"), DropDownList)
            ' ToTable gives each row dropdown its own copy of the warehouse table.
            ddl_bodega.DataSource = dtv_dataview.ToTable
            ddl_bodega.DataTextField = "bodega"
            ddl_bodega.DataValueField = "id"
            ddl_bodega.DataBind()
            ddl_bodega.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        Next
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizarItems()
    End Sub

    Private Sub s_actualizarItems()
        Dim str_error As String = ""

        Dim int_usuario As Integer = f_int_usuarioActual()
        For Each dtr_dato As GridViewRow In grd_bodegas.Rows
            Dim lbl_id As Label = DirectCast(dtr_dato.FindControl("lbl_id"), Label)
            Dim drp_bodega As DropDownList = DirectCast(dtr_dato.FindControl("drp_bodega"), DropDownList)

            Dim doc_itemDocumento As New doc_itemDocumento(lbl_id.Text, int_usuario)
            ' An empty selection leaves the item's warehouse as it was, but the item is still
            ' saved.
            If drp_bodega.SelectedValue <> "" Then
                doc_itemDocumento.a_int_id_bodega = drp_bodega.SelectedValue
            End If
            ' Error texts from all rows are joined, so a failure on any single row keeps the
            ' window open and shows the generic message.
            str_error &= Documento.f_str_guardarItemDocumento(doc_itemDocumento, True, f_str_licencia(True),
                                                        f_str_empresaActual("doc_itemDocumento"), int_usuario, True, 0, "")
        Next
        If str_error = "" Then
            lbl_mensaje.Text = ""
            DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close()", False)
        Else
            lbl_mensaje.Text = Resources.res_mensajes.actualizarBodegas
        End If
    End Sub


    ''' <summary>
    ''' Returns the index of the last column whose header equals the name, and 0 when none matches;
    ''' for headers "Id", "Catalogo", "Bodega" and the name "Bodega" it returns 2.
    ''' </summary>
    Private Function f_int_index(ByVal p_str_nombreColumna As String) As Integer
        Dim int_index As Integer
        For int_col As Integer = 0 To grd_bodegas.Columns.Count - 1
            If grd_bodegas.Columns(int_col).HeaderText = p_str_nombreColumna Then
                int_index = int_col
            End If
        Next
        Return int_index
    End Function
End Class
End Namespace
