    Public Class MiscelaneaImagen
        ''' <summary>Deja la foto derecha según su orientación EXIF (etiqueta 0x0112) y la guarda sin esa etiqueta; un archivo que no es una imagen queda como llegó.</summary>
        Public Sub s_covertirImagen(ByVal p_str_archivo As String)
            If Not IO.File.Exists(p_str_archivo) Then Exit Sub
            Dim l_img As System.Drawing.Image
            Using l_obj_flujo As New IO.MemoryStream(IO.File.ReadAllBytes(p_str_archivo))
                Try
                    l_img = System.Drawing.Image.FromStream(l_obj_flujo)
                Catch ex As ArgumentException
                    Exit Sub
                End Try
            End Using
            Using l_img
                If Array.IndexOf(l_img.PropertyIdList, &H112) < 0 Then Exit Sub
                Dim l_int_orientacion As Integer = l_img.GetPropertyItem(&H112).Value(0)
                Dim l_obj_giro As System.Drawing.RotateFlipType
                Select Case l_int_orientacion
                    Case 3 : l_obj_giro = System.Drawing.RotateFlipType.Rotate180FlipNone
                    Case 6 : l_obj_giro = System.Drawing.RotateFlipType.Rotate90FlipNone
                    Case 8 : l_obj_giro = System.Drawing.RotateFlipType.Rotate270FlipNone
                    Case Else : Exit Sub
                End Select
                l_img.RotateFlip(l_obj_giro)
                l_img.RemovePropertyItem(&H112)
                l_img.Save(p_str_archivo, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        End Sub
    End Class
