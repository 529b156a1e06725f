' Builds a pop-up grid where the user picks the order of a list's columns, or hides them, and
' saves that choice as a per-table preference. Page_Load turns the "nc" query value into the table
' name in m_str_tabla, which every other method reads. On the first load, s_enlazarEdicionColumnas
' loads the column list, drops hidden and key columns, and resolves display labels. It then sorts
' the rows by the saved order and fills one position drop-down per row. On accept, the drop-down
' choices are joined into an "id, col1, col2" string and stored, and the window closes.
Imports System.Reflection
Imports System.Reflection.MethodBase
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web

Namespace samm_controles
Public Class controles_general_editarColumnas
    Inherits System.Web.UI.UserControl

    Protected WithEvents tbl_formulario As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents trBarraTitulo As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_tituloPopup As Global.System.Web.UI.WebControls.Label
    Protected WithEvents grd_columnas As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents imb_aceptar As Global.controles.BotonImagen
    Protected WithEvents lbl_ocultarTodos As Global.System.Web.UI.WebControls.Label

#Region "Atributos"
    ''' <summary>
    ''' Table name taken from the "nc" query value, such as "equ_equipo" or "doc_documento.ot". It
    ''' is used both for data lookups and as the preference key.
    ''' </summary>
    Private m_str_tabla As String

#End Region
#Region "Eventos"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Two parts are kept as they are. With three parts the last underscore becomes a dot, so
        ' "doc_documento_ot" gives "doc_documento.ot". Any other count leaves m_str_tabla unset.
        If Request.QueryString("nc").Split("_").Length = 2 Then
            m_str_tabla = Request.QueryString("nc")
        ElseIf Request.QueryString("nc").Split("_").Length = 3 Then
            m_str_tabla = Request.QueryString("nc").Split("_")(0) & "_" & Request.QueryString("nc").Split("_")(1) & "." & Request.QueryString("nc").Split("_")(2)
        End If
        ' This runs on every request, so the client script always knows the grid's client id, and
        ' Reorder can find the drop-downs.
        DirectCast(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "var idGrilla='" & grd_columnas.ClientID & "';", False)
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "grilla", "../../js/Interfaz/grilla.js?" & Aplicacion.f_str_version())
            s_enlazarEdicionColumnas()
        End If
    End Sub

    Protected Sub grd_columnas_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_columnas.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' 1000 is the default posicionActual given to columns that have no place in the saved
            ' order. Blanking it lets s_actualizarDrpEdicionColumnas treat an empty cell as
            ' "hidden".
            If e.Row.Cells(2).Text = "1000" Then
                e.Row.Cells(2).Text = ""
            End If

        End If
    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_aceptar.Click

        ' The window closes only when a preference was saved. If every column is hidden, the
        ' pop-up stays open to show the message.
        If f_bol_actualizarPreferencia() Then
            DirectCast(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

        End If
    End Sub
#End Region

#Region "Metodos"

    Private Sub s_enlazarEdicionColumnas()

        ' Runs only on the first load. On postback the grid rows and their drop-downs come back
        ' from the page state, not from this method.
        Dim dtt_tablaColumnas As DataTable = Aplicacion.f_dtt_columnasGrilla(m_str_tabla, False, False)

        s_quitarFilasOcultas(dtt_tablaColumnas)

        ' In a DataView filter the underscore is a literal character, not a wildcard. Any column
        ' whose name contains "id_" is therefore dropped.
        Dim dtv_tabla As DataView = New DataView(dtt_tablaColumnas, "columna not like '%id_%'", "", DataViewRowState.CurrentRows)
        Dim dtt_tabla As DataTable = dtv_tabla.ToTable
        Dim in_ultimaPosicion As Integer = 0
        Dim strV_columnas As New ArrayList
        Dim col_posicionActual As DataColumn = New DataColumn("posicionActual")
        Dim col_n_columna As DataColumn = New DataColumn("n_columna")
        Dim str_columna As String = ""

        col_posicionActual.DataType = GetType(Int32)
        col_posicionActual.DefaultValue = 1000
        dtt_tabla.Columns.Add(col_posicionActual)
        dtt_tabla.Columns.Add(col_n_columna)

        For Each dtr_rowTabla As DataRow In dtt_tabla.Rows
            str_columna = ""

            ' strV_columnas gets the original names in the same order as dtt_tabla's rows.
            ' s_actualizarColumnaPosicion relies on this to map a name's index to a row index.
            strV_columnas.Add(dtr_rowTabla("columna"))
            ' n_columna keeps the original name, because "columna" is overwritten below with the
            ' display label.
            dtr_rowTabla("n_columna") = dtr_rowTabla("columna")
            dtr_rowTabla("columna") = dtr_rowTabla("columna").ToString.ToLower


            If dtr_rowTabla("columna").ToString.IndexOf("doc") = -1 Then
                dtr_rowTabla("columna") = dtr_rowTabla("columna").ToString.Replace("[", "").Replace("]", "")

                If dtr_rowTabla("columna").ToString.IndexOf("cat") = -1 Then
                    str_columna = web.f_str_textoRecurso(m_str_tabla.Replace(".", "_").ToLower & "_" & dtr_rowTabla("columna").ToString.Replace("[", "").Replace("]", "").Replace(".", "_").ToLower, m_str_tabla.ToLower, True)
                Else

                    If m_str_tabla.Contains("catalogo") Then
                        str_columna = web.f_str_textoRecurso(m_str_tabla.Replace(".", "_").ToLower & "_" & dtr_rowTabla("columna").ToString.Replace("[", "").Replace("]", "").Replace(".", "_").ToLower, m_str_tabla.ToLower, True)
                    Else

                        Dim str_nombreTablaCatalogo As String = ""
                        Dim str_nombreColTabla As String = ""

                        ' Dotted catalog name: "cat_marca.marca_nombre" looks up key "nombre" in
                        ' resource "cat_marca_marca".
                        If dtr_rowTabla("columna").ToString.Contains(".") Then
                            str_nombreTablaCatalogo = dtr_rowTabla("columna").ToString.Split(".")(0) & "_" & dtr_rowTabla("columna").ToString.Split(".")(1).Split("_")(0)
                            str_nombreColTabla = dtr_rowTabla("columna").ToString.Split(".")(1).Split("_")(1)
                            str_columna = web.f_str_textoRecurso(str_nombreColTabla.Replace("[", "").Replace("]", "").ToLower, str_nombreTablaCatalogo.Replace("[", "").Replace("]", "").Replace(".", "_").ToLower, True)
                        Else

                            ' Underscore-only catalog name with at least four parts:
                            ' "cat_marca_x_nombre" looks up "nombre" in "cat_marca", and a fifth
                            ' part is appended ("..._nombre_corto" gives "nombre_corto"). Names
                            ' with fewer parts get no label.
                            If dtr_rowTabla("columna").ToString.Split("_").Length >= 4 Then

                                str_nombreTablaCatalogo = dtr_rowTabla("columna").ToString.Split("_")(0) & "_" & dtr_rowTabla("columna").ToString.Split("_")(1)

                                str_nombreColTabla = dtr_rowTabla("columna").ToString.Split("_")(3)
                                If dtr_rowTabla("columna").ToString.Split("_").Length > 4 Then
                                    str_nombreColTabla = str_nombreColTabla & "_" & dtr_rowTabla("columna").ToString.Split("_")(4)
                                End If
                                str_columna = web.f_str_textoRecurso(str_nombreColTabla.Replace("[", "").Replace("]", "").ToLower, str_nombreTablaCatalogo.Replace("[", "").Replace("]", "").Replace(".", "_").ToLower, True)
                            End If

                        End If

                    End If


                End If
            Else
                str_columna = web.f_str_textoRecurso(dtr_rowTabla("columna").ToString.Replace("[", "").Replace("]", "").Replace(".", "_").ToLower, m_str_tabla.ToLower, True)
            End If


            ' When no label was found, the row keeps the lowercased name.
            If str_columna <> "" Then
                dtr_rowTabla("columna") = str_columna

            End If

        Next

        s_actualizarColumnaPosicion(strV_columnas, dtt_tabla)

        ' Rows are sorted by posicionActual, so saved columns come first in saved order and the
        ' unplaced ones (1000) come last.
        Dim dtv_tablaOrdenada As DataView = New DataView(dtt_tabla, "columna not in('id','eid','uid','fechaModificacion','fechaCreacion','id_usuario_creo','id_usuario_modifico','active')", "posicionActual", DataViewRowState.CurrentRows)
        grd_columnas.DataSource = dtv_tablaOrdenada
        grd_columnas.DataBind()
        in_ultimaPosicion = grd_columnas.Rows.Count
        For Each row As GridViewRow In grd_columnas.Rows
            ' Each list gets options 1 to N plus "Ocultar" (value 0), where N is the number of
            ' shown rows.
            CType(row.FindControl("drp_posicion"), DropDownList).Attributes.Add("onchange", "Reorder(this," & row.RowIndex & "," & grd_columnas.Rows.Count & ");")

            For i As Integer = 1 To in_ultimaPosicion
                CType(row.FindControl("drp_posicion"), DropDownList).Items.Add(CStr(i))
            Next
            CType(row.FindControl("drp_posicion"), DropDownList).Items.Add(New ListItem("Ocultar", "0"))
        Next

        s_actualizarDrpEdicionColumnas()
    End Sub

    Private Sub s_actualizarColumnaPosicion(p_strV_columnas As ArrayList, p_dtt As DataTable)
        ' Returns the saved column list, or "*" when this table has no saved order.
        Dim str_columnas As String = web.f_str_columnasGrilla(m_str_tabla, False, True, False)
        If str_columnas <> "*" Then

            Dim in_indice As Integer = 0
            Dim in_cantidadColumnas As Integer
            Dim str_columna As String

            ' Item 0 of the saved list is skipped, because the saved string always starts with
            ' "id" (see s_valorCookie).
            in_cantidadColumnas = str_columnas.Split(",").Length - 1
            in_indice = 1

            For i As Integer = 1 To in_cantidadColumnas
                str_columna = str_columnas.Split(",")(i).Trim
                If str_columna <> "id" And str_columna <> "eid" And str_columna <> "uid" And str_columna <> "fechaModificacion" And str_columna <> "fechaCreacion" And str_columna <> "id_usuario_creo" And str_columna <> "id_usuario_modifico" And str_columna <> "active" Then
                    ' Matching is against original names, and the index found is also the row
                    ' index in p_dtt. With "id, nombre, codigo", nombre gets position 1 and codigo
                    ' 2.
                    Dim i_indice As Integer = p_strV_columnas.IndexOf(str_columna)

                    If i_indice > -1 Then
                        p_dtt.Rows(i_indice)("posicionActual") = in_indice & ""
                        in_indice += 1
                    End If
                End If

            Next

        End If

    End Sub

    Private Sub s_actualizarDrpEdicionColumnas()
        If web.f_str_columnasGrilla(m_str_tabla, False, True, False).ToLower <> "*" Then

            For i As Integer = 0 To grd_columnas.Rows.Count - 1

                ' The rows are already sorted, so a placed row at grid index i has rank i+1. A
                ' blank cell means the column was not in the saved order, so it starts as hidden.
                If grd_columnas.Rows(i).Cells(2).Text <> "" Then
                    CType(grd_columnas.Rows(i).FindControl("drp_posicion"), DropDownList).SelectedValue = (i + 1) & ""
                Else
                    CType(grd_columnas.Rows(i).FindControl("drp_posicion"), DropDownList).SelectedValue = "0"
                End If
            Next
        Else
            ' With no saved order, each row keeps its current place.
            For i As Integer = 0 To grd_columnas.Rows.Count - 1
                CType(grd_columnas.Rows(i).FindControl("drp_posicion"), DropDownList).SelectedValue = (i + 1) & ""
            Next
        End If
    End Sub

    Private Function f_bol_actualizarPreferencia() As Boolean
        Dim strV_values As New ArrayList
        Dim strV_columnas As New ArrayList
        Dim in_numeroColumnas As Integer = 0
        Dim str_finalCookie As String = ""

        For Each row As GridViewRow In grd_columnas.Rows
            ' lbl_n_col holds the original column name. That name, not the display label, is what
            ' gets saved.
            strV_values.Add(CType(row.FindControl("drp_posicion"), DropDownList).SelectedValue)
            strV_columnas.Add(CType(row.FindControl("lbl_n_col"), Label).Text)
            in_numeroColumnas += 1
        Next

        str_finalCookie = s_valorCookie(strV_values, strV_columnas)

        ' "id" alone means no row had a position selected, so nothing is stored.
        If str_finalCookie = "id" Then
            lbl_ocultarTodos.Text = Resources.res_mensajes.ocultarColumnas
            Return False
        Else
            web.s_guardarPreferencia("samm_orden(" & m_str_tabla & ")", str_finalCookie)
            'Eliminar session preferencias
            Session("preferencias") = Nothing
            Return True
        End If

    End Function

    Private Function s_valorCookie(p_strV_value As ArrayList, p_strV_columna As ArrayList) As String
        Dim in_numeroColumnas As Integer = grd_columnas.Rows.Count
        Dim in_index As Integer = 0
        Dim str_columna As String = ""
        Dim str_final As String = "id"
        ' For each position 1..N, the first row with that choice is appended. Selections
        ' ["2","1","0"] with names [a,b,c] give "id, b, a". When two rows pick the same number,
        ' only the first one counts, and the rows marked 0 are left out.
        For i As Integer = 1 To in_numeroColumnas
            in_index = p_strV_value.IndexOf(i & "")
            If in_index > -1 Then
                str_final = str_final & ", "
                str_columna = CStr(p_strV_columna(in_index))
                str_final = str_final & str_columna
            End If

        Next

        Return str_final
    End Function

    Public Function f_dtt_tabla() As DataTable
        ' Looks for a type named after the table in the data assembly. A name with no such type
        ' returns Nothing.
        Dim type_tabla As Type = System.Reflection.Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_atributo)).GetType("capadatos.samm_datos." & m_str_tabla)

        'Si la tabla esta enlazada con datos y no con web service
        If type_tabla IsNot Nothing Then

            Dim meth_Select As MethodInfo
            Dim dtt_datos As DataTable = Nothing

            ' Calls a static method named "f_dtt" plus the plural of the table name. The first
            ' argument, "1=2", is a condition that never holds.
            meth_Select = type_tabla.GetMethod("f_dtt" & Miscelanea.f_str_plural(m_str_tabla))

            Dim args() As Object = {"1=2", "", web.f_str_columnasGrilla(m_str_tabla, True, False, False), ""}
            dtt_datos = DirectCast(meth_Select.Invoke(Nothing, args), DataTable)

            Return dtt_datos

        Else
            Return Nothing
        End If
    End Function

    Public Function f_str_ocultarColumnas(p_str_tabla As String) As String
        Dim str_columnas As String = ""
        ' Only these three table names have hidden fields, set per current company. Any other
        ' table gets an empty list.
        If p_str_tabla = "equ_equipo" Then
            str_columnas = Equipo.f_str_camposOcultos(web.f_str_empresaActual())
        End If

        If p_str_tabla = "doc_documento.ot" Then
            str_columnas = OT.f_str_camposOcultos(web.f_str_empresaActual())
        End If
        If p_str_tabla = "doc_documento.solicitud" Then
            str_columnas = Documento.f_str_camposOcultosSolicitud(web.f_str_empresaActual())
        End If
        Return str_columnas
    End Function

    Public Sub s_quitarFilasOcultas(ByRef p_dtt_tabla As DataTable)
        Dim str_columnas As String = f_str_ocultarColumnas(m_str_tabla)
        Dim in_numFilas As Integer = p_dtt_tabla.Rows.Count - 1
        Dim arr_columnas As String() = str_columnas.Split(",")

        For Each str_columna As String In arr_columnas
            ' The scan runs from the end and stops at the first match, so each listed name removes
            ' at most one row, the last one with that name.
            For i As Integer = p_dtt_tabla.Rows.Count - 1 To 0 Step -1
                If p_dtt_tabla.Rows(i)("columna").trim = str_columna.Trim Then
                    p_dtt_tabla.Rows.RemoveAt(i)
                    Exit For
                End If
            Next
        Next
    End Sub


#End Region
End Class
End Namespace
