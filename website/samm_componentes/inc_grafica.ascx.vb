' Shows a ranked chart of counts together with a colour-keyed legend that links each category.
' When the control is bound, it sorts the table it holds in ViewState by "cantidad", descending.
' It then builds the legend as an HTML table and turns the same rows into a JavaScript array. That
' array is handed to the client-side iniciarC function through a startup script. The script key
' combines the table name and the field, and the last key registered is kept in ViewState so that
' a later tab postback can reuse it.
Imports Newtonsoft.Json

Imports System.Web
Imports System.Web.UI
Imports System.Drawing
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_paginaInicio_inc_grafica
    Inherits Componente


    Public Property a_str_anterior() As String
        Get
            Return CStr(ViewState("a_str_anterior"))
        End Get
        Set(ByVal pc_str_valor As String)
            ViewState("a_str_anterior") = pc_str_valor
        End Set
    End Property
    Public Property a_str_campo() As String
        Get
            Return CStr(ViewState("a_str_campo"))
        End Get
        Set(ByVal pc_str_valor As String)
            ViewState("a_str_campo") = pc_str_valor
        End Set
    End Property
    Public Property a_str_tabla() As String
        Get
            Return CStr(ViewState("a_str_tabla"))
        End Get
        Set(ByVal pc_str_valor As String)
            ViewState("a_str_tabla") = pc_str_valor
        End Set
    End Property
    Public Property a_dtt_tabla() As DataTable
        Get
            Return DirectCast(ViewState("a_dtt_tabla"), DataTable)
        End Get
        Set(ByVal pc_dtt_valor As DataTable)
            ViewState("a_dtt_tabla") = pc_dtt_valor
        End Set
    End Property
    Public Property a_int_ancho() As Integer
        Get
            Return CInt(ViewState("a_int_ancho"))
        End Get
        Set(ByVal pc_int_valor As Integer)
            ViewState("a_int_ancho") = pc_int_valor
        End Set
    End Property
    Public Property a_int_largo() As Integer
        Get
            Return CInt(ViewState("a_int_largo"))
        End Get
        Set(ByVal pc_int_valor As Integer)
            ViewState("a_int_largo") = pc_int_valor
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        Me.s_cargarGrafica()
    End Sub

    ''' <summary>
    ''' Deleted rows are filtered out before sorting, and the sorted copy is stored back into
    ''' ViewState. Because of this, the legend and the script array both list the rows in the same
    ''' order, largest count first.
    ''' </summary>
    Private Sub s_cargarGrafica()

        Dim a_dtv_datos As DataView
        a_dtv_datos = a_dtt_tabla.DefaultView
        a_dtv_datos.RowStateFilter = DataViewRowState.CurrentRows
        a_dtv_datos.Sort = "cantidad desc"
        a_dtt_tabla = a_dtv_datos.ToTable
        a_dtv_datos = Nothing

        Me.s_creartablaDetalle(a_dtt_tabla)

        Me.s_cargarGraficos(a_dtt_tabla, Me.a_str_campo)

    End Sub

    ''' <summary>
    ''' Each row adds three values followed by a comma: a quoted label, the raw count and the quoted
    ''' link. For example, cantidad 5, porh 25, texto "A" and link "x" give "5(25%)-A",5,"x",. An
    ''' empty table returns "". Encoding with True adds the surrounding double quotes.
    ''' </summary>
    Public Function f_str_crearArray(ByVal p_dtt_datos As DataTable) As String
        Dim a_str_array As String = ""

        For Each a_drw_registro As DataRow In p_dtt_datos.Rows
            a_str_array = a_str_array & "" & HttpUtility.JavaScriptStringEncode(Convert.ToString(a_drw_registro("cantidad")) & "(" & Convert.ToString(a_drw_registro("porh")) & "%)-" & Convert.ToString(a_drw_registro("texto")), True) & "," & Convert.ToString(a_drw_registro("cantidad")) & "," & HttpUtility.JavaScriptStringEncode(Convert.ToString(a_drw_registro("link")), True) & ","
        Next

        Return a_str_array
    End Function

    Private Sub s_cargarGraficos(ByVal p_dtt_datos As DataTable, ByVal p_str_campo As String)

        Dim a_str_funcion As String = ""

        a_str_funcion = f_str_crearArray(p_dtt_datos)
        ' With no rows, no script is registered at all. Otherwise the trailing comma is removed so
        ' that the list can sit inside [ ] as an array literal.
        If a_str_funcion <> "" Then
            a_str_funcion = a_str_funcion.Remove(a_str_funcion.LastIndexOf(","), 1)

            If Page.IsPostBack Then

                ' This branch applies to postbacks raised by the sibling "tbp" tabs control.
                If DirectCast(Page.Request.Params("__EVENTTARGET"), String).Contains(CType(NamingContainer.FindControl("tbp"), website.samm_controles.tabs).UniqueID) Then

                    ' When the event did not come from this field, a blank script is registered
                    ' under the previous key. ScriptManager keeps only the first script per key
                    ' and type, so any later registration under that key in this request is
                    ' skipped.
                    If Not DirectCast(Page.Request.Params("__EVENTTARGET"), String).Contains(p_str_campo) Then
                        ScriptManager.RegisterStartupScript(Page, Page.GetType(), Me.a_str_anterior, " ", True)
                    End If

                    ' An example key: table "dbo.ventas" with field "estado" gives
                    ' "dbo_ventasestado". The arguments are the canvas client id, the array, the
                    ' width and then the largo value.
                    ScriptManager.RegisterStartupScript(Page, Page.GetType(), Me.a_str_tabla.Replace(".", "_") & p_str_campo, "iniciarC(true,'" & Me.cnv_home.ClientID & "',[" & a_str_funcion & "]," & Me.a_int_ancho & "," & Me.a_int_largo & ");", True)

                    Me.a_str_anterior = Me.a_str_tabla.Replace(".", "_") & p_str_campo
                Else
                    ScriptManager.RegisterStartupScript(Page, Page.GetType(), Me.a_str_tabla.Replace(".", "_") & p_str_campo, "iniciarC(true,'" & Me.cnv_home.ClientID & "',[" & a_str_funcion & "]," & Me.a_int_ancho & "," & Me.a_int_largo & ");", True)

                    Me.a_str_anterior = Me.a_str_tabla.Replace(".", "_") & p_str_campo
                End If
            Else
                ScriptManager.RegisterStartupScript(Page, Page.GetType(), Me.a_str_tabla.Replace(".", "_") & p_str_campo, "iniciarC(true,'" & Me.cnv_home.ClientID & "',[" & a_str_funcion & "]," & Me.a_int_ancho & "," & Me.a_int_largo & ");", True)

                Me.a_str_anterior = Me.a_str_tabla.Replace(".", "_") & p_str_campo
            End If

        End If
    End Sub


    ''' <summary>
    ''' Builds one legend row per data row. The first cell is a 15x15 colour swatch that opens the
    ''' link in a new window. The second cell holds the bolded text as an anchor to the same link.
    ''' </summary>
    Private Sub s_creartablaDetalle(ByVal p_dtt_datos As DataTable)
        Dim a_tbl_tabla As New HtmlTable
        Dim a_int_i As Integer = 0
        Dim a_hrt_renglon As HtmlTableRow = Nothing
        Dim a_htc_columna As HtmlTableCell = Nothing
        Dim a_Str_colores As String() = {"FF6347", "999900", "008080", "B22222", "8B008B"}

        For Each a_drw_registro As DataRow In p_dtt_datos.Rows

            a_hrt_renglon = New HtmlTableRow

            a_htc_columna = New HtmlTableCell
            a_htc_columna.Width = 15

            a_htc_columna.Height = 15
            ' The colours cycle through the five entries by row index, so the sixth row (i=5) gets
            ' FF6347 again.
            a_htc_columna.BgColor = "#" & a_Str_colores(a_int_i Mod a_Str_colores.Length)


            a_htc_columna.Attributes("onclick") = "javascript:window.open('" & HttpUtility.JavaScriptStringEncode(Convert.ToString(a_drw_registro("link"))) & "','','location=1,status=1,scrollbars=1,toolbar=1');"
            a_hrt_renglon.Cells.Add(a_htc_columna)

            a_htc_columna = New HtmlTableCell
            a_htc_columna.NoWrap = True

            a_htc_columna.InnerHtml = "<a class='lnk' href='" & HttpUtility.HtmlAttributeEncode(Convert.ToString(a_drw_registro("link"))) & "' style='display:inline-block; color:#747474;' ><b>" & HttpUtility.HtmlEncode(Convert.ToString(a_drw_registro("texto"))) & "</b></a>"
            a_hrt_renglon.Cells.Add(a_htc_columna)
            a_int_i += 1

            a_tbl_tabla.Rows.Add(a_hrt_renglon)

        Next

        ' The cell's children are cleared before the new table is added, so repeated binding
        ' replaces the legend rather than stacking copies of it.
        Me.td_detalle.Controls.Clear()
        Me.td_detalle.Controls.Add(a_tbl_tabla)
    End Sub


End Class
End Namespace
