' Supports the stock features of the document item page. It builds JSON bodies for SammApi item
' actions and opens the inventory calculation popup. It reads and rewrites a per-user preference
' holding a comma-separated list of document subtype ids for which stock locations are shown. It
' also attaches a click tooltip to each grid row listing that catalog item's latest movements. The
' subtype logic lazily loads a_obj_documento from a_int_idDocumento, so these methods work whether
' or not the document is already loaded.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports System.Collections.Generic
Imports System.Linq
Imports samm_logica.ItemDocumentoModels
Imports samm_logica.DocumentoModels
Imports samm_logica.GeneracionModels
Imports capadatos.samm_datos
Imports samm_logica.utilidades
Imports Newtonsoft.Json.Linq
Imports website.samm_web.web
Imports samm_logica.BodegaModels
Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento


    ''' <summary>
    ''' Retorna el body que debe enviarse a la capa de logica para ejecutar acciones sobre los items en SammApi
    ''' </summary>
    Private Function f_str_bodySammApi(p_arr_idsItemDocumento As ArrayList, p_int_idPuntoIntegracion As Integer) As String
        ' Each item id becomes an object with idObjeto and id_puntoIntegracion; ids 5 and 7 with
        ' point 2 give two objects. A point of zero or less leaves the array empty, so "[]" is
        ' returned.
        Dim l_obj_result As JArray = New JArray
        Dim l_obj_byIdObjeto As JObject
        If p_int_idPuntoIntegracion > 0 Then
            For Each i_int_idItemDoc As Integer In p_arr_idsItemDocumento
                l_obj_byIdObjeto = New JObject
                l_obj_byIdObjeto.Add("idObjeto", i_int_idItemDoc)
                l_obj_byIdObjeto.Add("id_puntoIntegracion", p_int_idPuntoIntegracion)
                l_obj_result.Add(l_obj_byIdObjeto)
            Next
        End If
        Return l_obj_result.ToString()

    End Function

    Private Function f_bol_mostrarExistencias() As Boolean
        ' Splits the preference on commas and is true when any entry equals the current subtype id
        ' as text. For example, "3,8" with subtype 8 gives true, while an empty preference yields
        ' one empty entry and gives false.
        Return Array.Exists(f_str_leerPreferencia(enu_preferencias.mostrar_existencia.ToString()).Split(","), AddressOf f_bol_comparaSubtipo)
    End Function


    ''' <summary>
    ''' Predicate for Array.Exists; the comparison is an exact string match, so an entry with
    ''' surrounding spaces never matches.
    ''' </summary>
    Private Function f_bol_comparaSubtipo(p_str_subtipo As String) As Boolean
        If a_obj_documento Is Nothing Then
            a_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual)
        End If

        Return p_str_subtipo.Equals(a_obj_documento.a_int_id_subtipoDocumento.ToString)
    End Function
    ''' <summary>
    ''' Brings the stored preference in line with chb_mostrarUbicacionesExistencia for the current
    ''' document's subtype and saves only when the two disagree.
    ''' </summary>
    Private Sub s_actualizarMostrarExistencias()
        If a_obj_documento Is Nothing Then
            a_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual)
        End If

        Dim l_bol_estado As Boolean = False
        Dim l_str_listado As String = String.Empty
        Dim l_str_preferencia As String = f_str_leerPreferencia(enu_preferencias.mostrar_existencia.ToString())

        ' IndexOf returns -1 when the subtype is not in the list.
        Dim l_int_valor As Integer = Array.IndexOf(l_str_preferencia.Split(","), a_obj_documento.a_int_id_subtipoDocumento.ToString)
        l_bol_estado = Not l_int_valor = -1

        ' Because l_bol_estado is true exactly when the subtype is listed, this fires only when it
        ' is listed but unchecked (remove it) or unlisted but checked (add it).
        If (l_int_valor > -1 And Not chb_mostrarUbicacionesExistencia.Checked = l_bol_estado) Or (l_int_valor = -1 And chb_mostrarUbicacionesExistencia.Checked) Then
            If l_int_valor > -1 Then
                ' Rebuilds the list without the current subtype and without empty entries, each
                ' prefixed by a comma; "3,8,9" minus 8 gives ",3,9".
                For Each i_str_subtipoDoc In l_str_preferencia.Split(",")
                    If Not i_str_subtipoDoc.Equals(a_obj_documento.a_int_id_subtipoDocumento.ToString) And Not i_str_subtipoDoc = String.Empty Then
                        l_str_listado = l_str_listado & "," & i_str_subtipoDoc
                    End If
                Next
            Else
                ' An empty preference yields ",8" for subtype 8; the leading comma is removed
                ' below.
                l_str_listado = l_str_listado & l_str_preferencia & "," & a_obj_documento.a_int_id_subtipoDocumento.ToString
            End If

            If Not l_str_listado = String.Empty Then
                ' Strips one leading comma, turning ",3,9" into "3,9"; removing the only entry
                ' leaves an empty string, which is saved as is.
                If l_str_listado(0).ToString.Equals(",") Then
                    l_str_listado = l_str_listado.Remove(0, 1)
                End If
            End If

            s_guardarPreferencia(enu_preferencias.mostrar_existencia.ToString(), l_str_listado)
            ' Drops the session copy of the preferences after the new value is stored.
            Session("preferencias") = Nothing
        End If
    End Sub



    Protected Sub bti_calcular_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_calcular.Click
        ' Opens the inventory calculation popup for this document, titled with the "items" label.
        s_propiedadesPopup("doc/pop_calcularInventario.ascx", f_str_textoDesdeArchivoRecurso("res_etiquetas", "items"), a_int_idDocumento)
    End Sub

    Protected Sub chb_mostrarUltimosRepuestos_CheckedChanged(sender As Object, e As EventArgs) Handles chb_mostrarUltimosRepuestos.CheckedChanged
        Dim l_txt_valorUnitarioPlaneado As TextBox
        Dim l_lbl_id_catalogo As Label

        ' Every grid row gets its tooltip attached or cleared according to the checkbox.
        For Each l_grd_rowItemDocumento As GridViewRow In grd_itemDocumento.Rows
            If chb_mostrarUltimosRepuestos.Checked Then
                l_txt_valorUnitarioPlaneado = l_grd_rowItemDocumento.FindControl("txt_valorUnitarioPlaneado")
                l_lbl_id_catalogo = l_grd_rowItemDocumento.FindControl("lbl_id_catalogo")

                Dim l_dttResultado As New DataTable
                l_dttResultado.Columns.Add(New DataColumn("Documento", GetType(String)))
                l_dttResultado.Columns.Add(New DataColumn("DocumentoPrefijo", GetType(String)))
                l_dttResultado.Columns.Add(New DataColumn("Bodega", GetType(String)))
                l_dttResultado.Columns.Add(New DataColumn("CantidadPlaneada", GetType(String)))
                Dim l_lng_idCatalogo As Long
                ' A blank or non-numeric catalog id leaves the result table empty, so no tooltip
                ' is attached to that row.
                If l_lbl_id_catalogo.Text <> "" AndAlso Long.TryParse(l_lbl_id_catalogo.Text, l_lng_idCatalogo) Then
                    Dim l_int_Resultados = 0
                    ' The filter is built from the parsed Long, so only digits reach it. It skips
                    ' items without a document or warehouse, and rows come newest first by id.
                    Dim l_dttItemsCatalogo = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo = " & l_lng_idCatalogo.ToString & " and id_documento != 0 and id_bodega != 0", " id desc", "", f_str_empresaActual)
                    For Each l_dtrFilasItemsCatalogo As DataRow In l_dttItemsCatalogo.Rows
                        ' Caps the tooltip at the three most recent movements.
                        If l_int_Resultados >= 3 Then
                            Exit For
                        End If
                        Dim l_dtrResultado As DataRow = l_dttResultado.NewRow
                        ' Each listed movement loads its document and warehouse to show their
                        ' names and the prefix-number pair.
                        Dim l_docDocumento As New doc_documento(l_dtrFilasItemsCatalogo("id_documento"), f_str_empresaActual)
                        l_dtrResultado("Documento") = l_docDocumento.a_str_documento
                        l_dtrResultado("DocumentoPrefijo") = l_docDocumento.a_str_prefijo & "-" & l_docDocumento.a_int_documento_numero.ToString
                        Dim l_bodBodega As New gen_bodega(l_dtrFilasItemsCatalogo("id_bodega"), f_str_empresaActual)
                        l_dtrResultado("Bodega") = l_bodBodega.a_str_bodega
                        l_dtrResultado("CantidadPlaneada") = l_dtrFilasItemsCatalogo("cantidadEjecutado")
                        l_dttResultado.Rows.Add(l_dtrResultado.ItemArray)
                        l_int_Resultados += 1
                    Next
                End If
                If l_dttResultado.Rows.Count > 0 Then
                    Dim l_dtgresultado As New DataGrid
                    l_dtgresultado.DataSource = l_dttResultado
                    l_dtgresultado.DataBind()
                    Dim l_str_tituloExistencia = "<label style='font-weight: bold;'>Existencia</label>"
                    Dim l_str_tablaExistencia = "<table> <tr Class='gri_titulo'> <td>Documento</td><td>Documento Prefijo</td><td>Bodega</td><td>Cantidad Planeada</td></tr>"
                    For Each l_dtrFilasUltimosMovimientos As DataRow In l_dttResultado.Rows
                        ' Each cell value is HTML-encoded before being concatenated into the table
                        ' markup.
                        l_str_tablaExistencia &= "<tr><td>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(l_dtrFilasUltimosMovimientos("Documento"))) & "</td><td>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(l_dtrFilasUltimosMovimientos("DocumentoPrefijo"))) & "</td><td>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(l_dtrFilasUltimosMovimientos("Bodega"))) & "</td><td>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(l_dtrFilasUltimosMovimientos("CantidadPlaneada"))) & "</td></tr>"
                    Next
                    l_str_tablaExistencia &= "</table>"
                    ' The HTML is JavaScript-string-encoded so quotes inside it cannot break the
                    ' onclick attribute; a single click shows the tooltip and a double-click hides
                    ' it.
                    l_txt_valorUnitarioPlaneado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,""" & System.Web.HttpUtility.JavaScriptStringEncode(l_str_tituloExistencia & ":<br>" & l_str_tablaExistencia) & """)"
                    l_txt_valorUnitarioPlaneado.Attributes("Ondblclick") = "javascript:ocultar_bocadillo();"
                End If
            Else
                ' With the checkbox off, both handlers are emptied so earlier tooltips stop
                ' appearing.
                l_txt_valorUnitarioPlaneado = l_grd_rowItemDocumento.FindControl("txt_valorUnitarioPlaneado")
                l_txt_valorUnitarioPlaneado.Attributes("onclick") = ""
                l_txt_valorUnitarioPlaneado.Attributes("Ondblclick") = ""
            End If
        Next

    End Sub

End Class
End Namespace
