    Public Class EmbedConfig
        Public Property EmbedToken As String
        Public Property EmbedUrl As String
        Public Property IsSuccess As Boolean
        Public Property ReportId As String
    End Class
