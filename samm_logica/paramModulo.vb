    ''' <summary>Tipo de documento del módulo de salidas (id de doc_tipoDocumento).</summary>
    Public Class paramModulo
        Public Const tipoDocumento As Integer = enu_tipoDocumento.salida
    End Class
