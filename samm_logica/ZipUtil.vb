Imports System.IO.Compression

    ''' <summary>Compresión de archivos en un zip.</summary>
    Public Class ZipUtil
        ''' <summary>
        ''' Crea el zip con los archivos existentes de la lista. El nombre de cada entrada es el dado en p_strV_nombres (misma
        ''' posición) o, si no hay, la ruta del archivo desde la carpeta base indicada (p. ej. "plantillas\") o su nombre.
        ''' Con p_bol_agregar se agregan al zip si ya existe; si no, se reemplaza.
        ''' </summary>
        Public Sub Comprimir(ByVal p_objV_archivos As Object, ByVal p_str_zip As String, ByVal p_bol_agregar As Boolean, ByVal p_str_carpetaBase As String, ByVal p_strV_nombres As String())
            If Not p_bol_agregar AndAlso IO.File.Exists(p_str_zip) Then IO.File.Delete(p_str_zip)
            Using l_obj_zip As ZipArchive = ZipFile.Open(p_str_zip, If(IO.File.Exists(p_str_zip), ZipArchiveMode.Update, ZipArchiveMode.Create))
                Dim l_int_i As Integer = -1
                For Each l_obj_archivo As Object In CType(p_objV_archivos, IEnumerable)
                    l_int_i += 1
                    Dim l_str_archivo As String = f_str_valor(l_obj_archivo)
                    If l_str_archivo = "" OrElse Not IO.File.Exists(l_str_archivo) Then Continue For
                    Dim l_str_nombre As String = IO.Path.GetFileName(l_str_archivo)
                    If p_strV_nombres IsNot Nothing AndAlso l_int_i < p_strV_nombres.Length AndAlso Not String.IsNullOrEmpty(p_strV_nombres(l_int_i)) Then
                        l_str_nombre = p_strV_nombres(l_int_i)
                    ElseIf Not String.IsNullOrEmpty(p_str_carpetaBase) AndAlso l_str_archivo.Replace("/", "\").IndexOf(p_str_carpetaBase.Replace("/", "\"), StringComparison.OrdinalIgnoreCase) >= 0 Then
                        Dim l_str_ruta As String = l_str_archivo.Replace("/", "\")
                        l_str_nombre = l_str_ruta.Substring(l_str_ruta.IndexOf(p_str_carpetaBase.Replace("/", "\"), StringComparison.OrdinalIgnoreCase) + p_str_carpetaBase.Length).Replace("\", "/")
                    End If
                    l_obj_zip.CreateEntryFromFile(l_str_archivo, l_str_nombre)
                Next
            End Using
        End Sub
    End Class
