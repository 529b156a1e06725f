' Replaces the application's header logo (PNG, at most 160x40) and the report header image (JPG,
' at most 400x200) with uploaded files. Each upload is first written to a temporary file so its
' dimensions can be read; only within the size limits is it written over the real file. The real
' file is kept read-only between updates. Both handlers run on every accept click and share
' lbl_mensaje.
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports System.IO
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_gen_pop_logoEmpresa
    Inherits Componente

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardarImagen()
        ' Runs after the logo save, even if that one failed; when both files are posted, its
        ' message replaces the logo's.
        s_guardarImagenReporte()

    End Sub

    Private Sub s_guardarImagen()


        If flu_logo.HasFile Then
            Dim l_str_rutaArchivo As String = Server.MapPath("../../images/interfaz/logoEmpresa.png")
            Dim l_str_rutaArchivoTmp As String = Server.MapPath("../../images/interfaz/logoEmpresa_tmp.png")
            lbl_mensaje.Text = f_str_subirArchivo(l_str_rutaArchivoTmp, flu_logo.PostedFile, "png")
            If lbl_mensaje.Text <> "" Then Return
            Dim l_imagen As Drawing.Image = Nothing
            Try
                ' GDI+ raises OutOfMemoryException when the file is not a readable image, so that
                ' case is reported as bad input.
                l_imagen = Drawing.Image.FromFile(l_str_rutaArchivoTmp)
            Catch ex As OutOfMemoryException
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
                Return
            End Try
            Dim l_tamano As Drawing.Size = l_imagen.Size
            ' Disposing releases the lock Image.FromFile holds on the temporary file.
            l_imagen.Dispose()
            If l_tamano.Width <= 160 And l_tamano.Height <= 40 Then
                Dim l_fnf As New System.IO.FileInfo(l_str_rutaArchivo)
                ' The read-only attribute is cleared so the upload can overwrite the file, then
                ' restored after a successful write.
                l_fnf.Attributes = FileAttributes.Normal
                lbl_mensaje.Text = f_str_subirArchivo(l_str_rutaArchivo, flu_logo.PostedFile, "png")

                If lbl_mensaje.Text = "" Then
                    l_fnf.Attributes = FileAttributes.ReadOnly
                    ' Shows a notice that the browser cache should be cleared to see the new
                    ' image.
                    lbl_cache.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "limpiarCache")
                End If
            Else
                lbl_cache.Text = ""
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenGrande")
            End If
        End If
    End Sub

    Private Sub s_guardarImagenReporte()


        If flu_logoReporte.HasFile Then
            Dim l_str_rutaArchivo As String = Server.MapPath("../../images/reportes/cabecera.jpg")
            Dim l_str_rutaArchivoTmp As String = Server.MapPath("../../images/reportes/cabecera_tmp.jpg")
            lbl_mensaje.Text = f_str_subirArchivo(l_str_rutaArchivoTmp, flu_logoReporte.PostedFile, "jpg")
            If lbl_mensaje.Text <> "" Then Return
            Dim l_imagen As Drawing.Image = Nothing
            Try
                l_imagen = Drawing.Image.FromFile(l_str_rutaArchivoTmp)
            Catch ex As OutOfMemoryException
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
                Return
            End Try
            Dim l_tamano As Drawing.Size = l_imagen.Size
            l_imagen.Dispose()
            ' Larger limits than the logo: up to 400 wide and 200 high.
            If l_tamano.Width <= 400 And l_tamano.Height <= 200 Then
                Dim l_fnf As New System.IO.FileInfo(l_str_rutaArchivo)
                l_fnf.Attributes = FileAttributes.Normal
                lbl_mensaje.Text = f_str_subirArchivo(l_str_rutaArchivo, flu_logoReporte.PostedFile, "jpg")
                If lbl_mensaje.Text = "" Then
                    l_fnf.Attributes = FileAttributes.ReadOnly
                    lbl_cache.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "limpiarCache")
                End If
            Else
                lbl_cache.Text = ""
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenGrande")
            End If
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_logo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenCabecera") & " (png)"
        lbl_logoReporte.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenCabeceraReportes") & " (jpg)"
    End Sub

End Class
End Namespace
