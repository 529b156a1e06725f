Namespace Enumeraciones
    ''' <summary>Tipos de documento (id de doc_tipoDocumento).</summary>
    Public Class doc_tipoDocumento
        Public Const doc_tipoDocumento_entrada As Integer = enu_tipoDocumento.entrada
    End Class
End Namespace
