    Public Class Log
        ''' <summary>Agrega al archivo de registro una línea con la fecha, la dirección, el usuario, el texto y el detalle.</summary>
        Public Shared Sub s_escribirLog(ByVal p_str_texto As String, ByVal p_str_detalle As String, ByVal p_str_archivo As String, ByVal p_str_url As String, ByVal p_int_usuario As Integer)
            Dim l_str_carpeta As String = IO.Path.GetDirectoryName(p_str_archivo)
            If l_str_carpeta <> "" AndAlso Not IO.Directory.Exists(l_str_carpeta) Then IO.Directory.CreateDirectory(l_str_carpeta)
            IO.File.AppendAllText(p_str_archivo, String.Format("{0:yyyy-MM-dd HH:mm:ss}" & vbTab & "{1}" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}", Now, p_str_url, p_int_usuario, p_str_texto, p_str_detalle) & Environment.NewLine)
        End Sub
    End Class
