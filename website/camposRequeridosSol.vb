' Reads _columnas rows for 'doc_documento.solicitud' plus the common 'doc_documento' rows, sorted
' by columna.
Imports capadatos
Public Class camposRequeridosSol


    Public Shared Function f_dtt_document(ByVal tipoDocumento As Integer) As DataTable
        Dim v_dt_tabla As DataTable = New DataTable()
        ' Only type 1 runs the query; any other value returns the empty, column-less table.
        If tipoDocumento = 1 Then
            v_dt_tabla = samm_datos.f_dtt_ejecutarcomando("select * from _columnas where tabla = 'doc_documento.solicitud' OR tabla = 'doc_documento' ORDER BY columna")
        End If
        Return v_dt_tabla
    End Function
End Class
