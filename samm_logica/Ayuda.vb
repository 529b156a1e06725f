    Public Class Ayuda
        ''' <summary>
        ''' Busca la palabra (sin distinguir mayúsculas) en los textos de las páginas de ayuda (un texto por archivo, en el
        ''' mismo orden). Por cada sección donde aparece (el ancla name/id anterior a la coincidencia, o el nombre del archivo)
        ''' devuelve una fila: archivo, valorancore (la sección), url (la página con el ancla, bajo el sitio) y textobuscar
        ''' (enlace con el texto alrededor de la coincidencia, sin etiquetas).
        ''' </summary>
        Public Shared Function f_str_buscar(ByVal p_strV_archivos As String(), ByVal p_strV_textos As String(), ByVal p_str_palabra As String, ByVal p_str_sitioWeb As String) As DataTable
            Dim l_dtt As New DataTable("ayuda")
            For Each l_str As String In {"archivo", "valorancore", "url", "textobuscar"}
                l_dtt.Columns.Add(l_str, GetType(String))
            Next
            If String.IsNullOrWhiteSpace(p_str_palabra) OrElse p_strV_archivos Is Nothing OrElse p_strV_textos Is Nothing Then Return l_dtt
            Dim l_str_palabra As String = p_str_palabra.Trim()
            Dim l_rex_ancla As New Text.RegularExpressions.Regex("<a[^>]*\b(?:name|id)\s*=\s*[""']?([^""'\s>]+)", Text.RegularExpressions.RegexOptions.IgnoreCase)
            For l_int_i As Integer = 0 To Math.Min(p_strV_archivos.Length, p_strV_textos.Length) - 1
                Dim l_str_texto As String = p_strV_textos(l_int_i)
                If String.IsNullOrEmpty(l_str_texto) OrElse String.IsNullOrEmpty(p_strV_archivos(l_int_i)) Then Continue For
                Dim l_str_archivo As String = IO.Path.GetFileName(p_strV_archivos(l_int_i))
                Dim l_str_carpeta As String = IO.Path.GetFileName(IO.Path.GetDirectoryName(p_strV_archivos(l_int_i)))
                Dim l_lst_secciones As New HashSet(Of String)
                Dim l_int_pos As Integer = l_str_texto.IndexOf(l_str_palabra, StringComparison.OrdinalIgnoreCase)
                While l_int_pos >= 0
                    ' Solo cuenta si la coincidencia no está dentro de una etiqueta.
                    If l_str_texto.LastIndexOf("<"c, l_int_pos) <= l_str_texto.LastIndexOf(">"c, l_int_pos) Then
                        Dim l_str_seccion As String = IO.Path.GetFileNameWithoutExtension(l_str_archivo)
                        For Each l_mat As Text.RegularExpressions.Match In l_rex_ancla.Matches(l_str_texto.Substring(0, l_int_pos))
                            l_str_seccion = l_mat.Groups(1).Value
                        Next
                        If l_lst_secciones.Add(l_str_seccion) Then
                            Dim l_str_url As String = If(p_str_sitioWeb, "") & "/ayuda/" & l_str_carpeta & "/" & l_str_archivo & If(l_str_seccion = IO.Path.GetFileNameWithoutExtension(l_str_archivo), "", "#" & l_str_seccion)
                            Dim l_int_desde As Integer = Math.Max(0, l_int_pos - 80)
                            Dim l_str_extracto As String = Text.RegularExpressions.Regex.Replace(l_str_texto.Substring(l_int_desde, Math.Min(l_str_texto.Length - l_int_desde, l_str_palabra.Length + 160)), "<[^>]*>|<[^>]*$|^[^<]*>", " ")
                            l_str_extracto = System.Net.WebUtility.HtmlEncode(Text.RegularExpressions.Regex.Replace(System.Net.WebUtility.HtmlDecode(l_str_extracto), "\s+", " ").Trim())
                            l_dtt.Rows.Add(l_str_archivo, l_str_seccion, l_str_url, "<a href=""" & System.Net.WebUtility.HtmlEncode(l_str_url) & """ target=""ifrContenido"">" & l_str_extracto & "</a>")
                        End If
                    End If
                    l_int_pos = l_str_texto.IndexOf(l_str_palabra, l_int_pos + l_str_palabra.Length, StringComparison.OrdinalIgnoreCase)
                End While
            Next
            Return l_dtt
        End Function
    End Class
