    ''' <summary>Tipo de documento orden de trabajo (id de doc_tipoDocumento).</summary>
    Public Class tipo
        Public Const OT As Integer = enu_tipoDocumento.ot
    End Class
