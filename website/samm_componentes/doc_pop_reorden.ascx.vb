' Builds a reorder on a document from the parts that a chosen warehouse needs to buy. Setting the
' parameter stores the document id and binds the warehouse search box. Picking a warehouse fills
' the grid with the suggested quantities. On accept, each grid row with a positive quantity is
' saved as a document item. The accept event is raised only if every save returned empty text.
Imports System.Data.Odbc
Imports System.Linq
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.consulta
Imports samm_logica
Imports website.samm_web.web
Namespace samm_componentes
Partial Public Class controles_doc_pop_reorden
    Inherits Componente
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CInt(p_str)
        ' The grid is not loaded here. It fills when the warehouse search raises its selection
        ' event.
        bus_bodega.s_enlazar()
    End Sub
    Private Sub s_cargarGrilla()
        For Each c As DataControlField In grd_items.Columns
            ' A header written as "a,b" is taken as two arguments for the resource text lookup,
            ' and the result replaces it. Headers without a comma are left as they are.
            If c.HeaderText.Contains(",") Then
                c.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(c.HeaderText.Split(","c)(0), c.HeaderText.Split(","c)(1))
            End If
        Next
        grd_items.DataSource = f_dtt_repuestosAComprar(bus_bodega.ValorSeleccionado)
        grd_items.DataBind()
    End Sub
    Private Function f_dtt_repuestosAComprar(ByVal p_int_idBodega As Integer) As DataTable
        ' Suggested quantity is minimum - stock + reserved - on order. For example 10 - 4 + 2 - 3
        ' = 5, so the row appears with 5. If 8 were on order, the value would be 0 and the row
        ' would be left out.
        Return capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("(existenciaMinima-existencia+reservado-enordenes)>0 and id_bodega=" & p_int_idBodega, "1", "id,id_catalogo,cat_catalogo_catalogo as catalogo,cat_catalogo_catalogo_codigo as codigo,cat_catalogo_codigoInventario as codigoInventario, '' as detalles, existencia,existenciaMinima,(existenciaMinima-existencia+reservado-enordenes)as sugerir,existenciaMaxima,gen_bodega_bodega,disponible,enOrdenes,reservado", f_str_empresaActual("cat_catalogo"))
    End Function

    ''' <summary>
    ''' Saves the grid rows as items of the document, collecting the text each save returns into the
    ''' message label.
    ''' </summary>
    Private Sub s_reordenar()
        Dim l_dtt As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idRegistro, "", "id,id_catalogo", f_str_empresaActual("doc_itemdocumento"))
        Dim l_obj_item As capadatos.samm_datos.doc_itemDocumento
        Dim l_int_iditemreorden As Integer = 0
        Dim l_str_resultado As String = ""

        ' A grouping "reorder item" is created only when the document already has items. Its id,
        ' read from the object after saving, becomes the parent of the new rows. Otherwise the
        ' parent id stays 0.
        If l_dtt.Rows.Count > 0 Then
            l_obj_item = New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual)
            l_obj_item.a_int_id_documento = a_int_idRegistro
            l_obj_item.a_str_itemDocumento = Resources.res_etiquetas_doc.itemDeReorden
            l_str_resultado &= samm_logica.Documento.f_str_guardarItemDocumento(l_obj_item, True, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual, True, 0, "")
            l_int_iditemreorden = l_obj_item.a_int_id
        End If
        For Each gr As GridViewRow In grd_items.Rows
            'se añaden todos los items a la orden
            l_obj_item = New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual)
            l_obj_item.a_int_id_bodega = bus_bodega.ValorSeleccionado
            ' The hidden field's string value is converted implicitly to the integer catalog id.
            l_obj_item.a_int_id_catalogo = CType(gr.FindControl("hdd_idCatalogo"), HiddenField).Value
            l_obj_item.a_int_id_documento = a_int_idRegistro
            ' The typed quantity is converted to a number. Empty or non-numeric text counts as zero.
            Dim l_dbl_cantidad As Double = 0
            Double.TryParse(CType(gr.FindControl("txt_sugerido"), TextBox).Text, l_dbl_cantidad)
            l_obj_item.a_dbl_cantidadPlaneado = l_dbl_cantidad
            l_obj_item.a_int_id_itemDocumento_superior = l_int_iditemreorden
            l_obj_item.a_str_itemDocumento = CType(gr.FindControl("lbl_catalogo"), Label).Text
            ' Rows with zero, negative or unparsable quantities are skipped and not saved.
            If l_obj_item.a_dbl_cantidadPlaneado > 0 Then
                'guardamos solo los que tengan una cantidadPlaneado
                l_str_resultado &= samm_logica.Documento.f_str_guardarItemDocumento(l_obj_item, True, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual, True, 0, "")
            End If
        Next
        ' Empty text here means every save returned nothing. The accept handler depends on this
        ' check.
        lbl_mensaje.Text = l_str_resultado
    End Sub
    ''' <summary>
    ''' Returns whatever text the inventory existence update in the logic layer produces.
    ''' </summary>
    Private Function f_str_actualizarAdicionalesInventario() As String
        Return samm_logica.Repuestos.f_str_actualizarExistencias
    End Function
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_reordenar()
        ' The accept event is raised only when the reorder produced no message.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("reorden", True))
        End If
    End Sub


    ''' <summary>
    ''' Each new warehouse choice rebuilds the grid, so quantities typed in earlier are lost.
    ''' </summary>
    Protected Sub bus_bodega_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_bodega.seleccionar
        s_cargarGrilla()
    End Sub
End Class
End Namespace
