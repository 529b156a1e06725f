' Shows, in a paged grid, the service documents tied to one equipment item and one rental. The
' parameter string "equipo|alquiler" is kept on a_obj_pop so that each page change can rebuild the
' grid from it. s_establecerParametro stores the string, splits it and calls s_cargarDocumentos to
' query and bind.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samcore
Imports controles

Namespace samm_componentes
Partial Class controles_alq_pop_servicios
    Inherits Componente


    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        a_obj_pop.a_str_parametro = p_str
        ' The parameter must contain at least one "|" and two numeric parts: "8|120" gives equipo
        ' 8 and alquiler 120.
        s_cargarDocumentos(p_str.Split("|"c)(0), p_str.Split("|"c)(1))
    End Sub

    Private Sub s_cargarDocumentos(p_int_equipo As Integer, p_int_alquiler As Integer)

        ' Keeps active rows only, matching both ids, and builds "documento" from prefix and
        ' number, so prefix "OT" with number 15 becomes "OT-15".
        Dim a_dttdocumentos = doc_documento_ot.f_dttdoc_documento_otes("active=1 and id_equipo in( " & p_int_equipo & ") and doc_documento_ot_id_documento in(" & p_int_alquiler & ")", "", "doc_documento_ot_prefijo +'-'+ cast(doc_documento_ot_documento_numero as varchar(100)) as documento,motivoservicio as 'motivoservicio',doc_documento_ot_doc_subtipodocumento_subtipodocumento as 'subtipo',doc_documento_ot_fechacierre_ff as 'fechacierre'", "")
        For Each a_objColumna As DataControlField In grv_servicios.Columns
            ' A header written as "file,key" is swapped for that resource text.
            If a_objColumna.HeaderText.Contains(",") Then
                a_objColumna.HeaderText = Aplicacion.f_str_textoRecurso(a_objColumna.HeaderText.Split(","c)(0), a_objColumna.HeaderText.Split(","c)(1))
            End If
        Next
        grv_servicios.DataSource = a_dttdocumentos
        grv_servicios.DataBind()
    End Sub

    Protected Sub grv_servicios_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grv_servicios.PageIndexChanging
        grv_servicios.PageIndex = e.NewPageIndex
        ' Paging rebinds from the stored parameter, so it needs no state of its own.
        s_establecerParametro(a_obj_pop.a_str_parametro)
    End Sub

End Class
End Namespace
