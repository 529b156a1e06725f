' Fetches metadata rows from _columnas for the 'doc_documento.ot' and shared 'doc_documento'
' entries, in no set order.
Imports capadatos
Public Class camposRequeridos


    Public Shared Function f_dtt_document(ByVal tipoDocumento As Integer) As DataTable
        Dim v_dt_tabla As DataTable = New DataTable()
        ' Only type 2 runs the query; any other value returns the empty, column-less table built
        ' above.
        If tipoDocumento = 2 Then
            v_dt_tabla = samm_datos.f_dtt_ejecutarcomando("select * from _columnas where tabla = 'doc_documento.ot' OR tabla = 'doc_documento'")
        End If
        Return v_dt_tabla
    End Function
End Class
