' Shows, in a grid, the rows of an XML dataset passed as the control parameter whose motivo is not
' 'ok', with column headers translated from resource files.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports website.samm_web
Imports System.Data

Namespace samm_componentes
Partial Class controles_cnt_pop_detalleProgramacion
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str_datos As String)
        MyBase.s_establecerParametro(p_str_datos)
        ' Only the segment after the first "|" is read as XML; a parameter without "|" leaves the
        ' grid unbound.
        If p_str_datos.Contains("|") Then
            s_enlazarGrilla(p_str_datos.Split("|"c)(1))
        End If
    End Sub

    Private Sub s_enlazarGrilla(p_str_datos As String)
        Dim l_dst As DataSet = Miscelanea.ConvertXMLToDataSet(p_str_datos)
        If l_dst.Tables.Count > 0 Then
            l_dst.Tables(0).DefaultView.RowFilter = "motivo <> 'ok'"
            For Each l_col As DataControlField In grd_programacion.Columns
                With l_col
                    ' Headers written as "file,key" are replaced by that resource text.
                    If .HeaderText.Contains(",") Then
                        l_col.HeaderText = web.f_str_textoDesdeArchivoRecurso(.HeaderText.Split(","c)(0), .HeaderText.Split(","c)(1))

                    End If
                End With
            Next
            ' ToTable copies only the rows left by the motivo filter.
            grd_programacion.DataSource = l_dst.Tables(0).DefaultView.ToTable
            grd_programacion.DataBind()
        End If
    End Sub
End Class
End Namespace
