    ''' <summary>Código del estado aprobado (doc_estadoTipoDocumento.estadoTipoDocumento_codigo).</summary>
    Public Class pre_estadoDocumento
        Public Const aprobado As String = "APR"
    End Class
