' Builds a grouped summary of one document and binds it to grd. Each source row carries a ventana,
' titulo and dato. The rows are regrouped by distinct ventana value. Each group starts with a
' header row whose only content is tituloFinal, holding that ventana value. The group's own rows
' follow with ventana blanked, so the group name appears only once.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports Newtonsoft.Json
Imports samm_logica
Imports samm_logica.ut
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_inc_resumenDocumento
    Inherits Componente

#Region "Métodos"

    Public Overrides Sub s_enlazar(p_id As Integer)
        Dim tbl_datos As New DataTable
        MyBase.s_enlazar(p_id)
        Me.a_int_idRegistro = p_id

        Dim reg As New capadatos.samm_datos.doc_documento(p_id, web.f_int_usuarioActual)

        tbl_datos = capadatos.samm_datos.doc_documento.f_dtt_resumenDocumento(p_id, web.f_str_empresaActual())
        ' The column is added before Clone, so the output table also has tituloFinal. Source rows
        ' leave it empty.
        tbl_datos.Columns.Add("tituloFinal")
        Dim tbl_nuevo As DataTable = tbl_datos.Clone()

        'obtengo los datos unicos
        Dim tbl_ordenamiento As DataTable
        ' Holds one row per distinct ventana value, and each value drives one group in the output.
        tbl_ordenamiento = tbl_datos.DefaultView.ToTable(True, "ventana")

        For Each dtr_fila As DataRow In tbl_ordenamiento.Rows
            Dim dtr_agregar As DataRow = tbl_nuevo.NewRow

            Dim int_cantDatos As Integer = 0
            ' Each group scans every source row. Example: ventana values A, B, A produce header A,
            ' row 1, row 3, then header B, row 2.
            For Each dtr_fila2 As DataRow In tbl_datos.Rows
                If dtr_fila.Item("ventana") = dtr_fila2.Item("ventana") Then
                    If int_cantDatos = 0 Then
                        dtr_agregar.Item("ventana") = ""
                        dtr_agregar.Item("titulo") = ""
                        dtr_agregar.Item("dato") = ""
                        dtr_agregar.Item("tituloFinal") = dtr_fila2.Item("ventana")
                        ' Adding ItemArray copies the values, so dtr_agregar can be filled once
                        ' per group as the header.
                        tbl_nuevo.Rows.Add(dtr_agregar.ItemArray)
                        ' Blanking ventana changes the source row as well, so the grid shows the
                        ' group name only in its header.
                        dtr_fila2.Item("ventana") = ""
                        tbl_nuevo.Rows.Add(dtr_fila2.ItemArray)
                        int_cantDatos = int_cantDatos + 1
                    Else
                        dtr_fila2.Item("ventana") = ""
                        tbl_nuevo.Rows.Add(dtr_fila2.ItemArray)
                    End If
                End If
            Next
        Next

        grd.DataSource = tbl_nuevo
        grd.DataBind()
    End Sub

#End Region

End Class
End Namespace
