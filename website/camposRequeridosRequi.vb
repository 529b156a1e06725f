' Reads every _columnas row for 'doc_documento.requisicion' plus the common 'doc_documento' rows,
' sorted by columna; tipoDocumento is ignored.
Imports capadatos
Public Class camposRequeridosRequi


    Public Shared Function f_dtt_document(ByVal tipoDocumento As Integer) As DataTable
        Dim v_dt_tabla As DataTable = New DataTable()


        v_dt_tabla = samm_datos.f_dtt_ejecutarcomando("select * from _columnas where tabla = 'doc_documento.requisicion' OR tabla = 'doc_documento' ORDER BY columna")

        Return v_dt_tabla
    End Function
End Class
