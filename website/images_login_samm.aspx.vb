' Streams one of four embedded bitmaps, chosen by the integer query value k, back as raw image
' bytes. The MIME type is taken from the installed decoder whose format matches the bitmap, and
' the bytes are written in that same format.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Public Class images_login_samm
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Non-numeric k throws in CInt; an integer outside 0 to 3 is still cast and falls through
        ' to the blank image.
        s_seleccionarImagen(CType(CInt(Request.QueryString("k")), enu_imagen))

    End Sub

    Private Sub s_seleccionarImagen(p_enu_imagen As enu_imagen)

        Dim bmp As Bitmap
        ' The mapping is by enum value: home (2) serves the samm resource and samm (3) serves the
        ' logo resource.
        Select Case p_enu_imagen
            Case enu_imagen.login
                bmp = Resources.res_imagenes.login
            Case enu_imagen.home
                bmp = Resources.res_imagenes.samm
            Case enu_imagen.samm
                bmp = Resources.res_imagenes.logo
            Case Else
                bmp = Resources.res_imagenes.blank
        End Select

        Dim byteArray() As Byte
        Dim contentType As String = "image/jpeg"

        Try
            ' If no decoder's FormatID equals the bitmap's raw format, the image/jpeg default
            ' stays.
            For Each codec As ImageCodecInfo In ImageCodecInfo.GetImageDecoders()
                If codec.FormatID = bmp.RawFormat.Guid Then contentType = codec.MimeType
            Next

            Using stream As MemoryStream = New MemoryStream()
                ' Saving in the bitmap's own RawFormat keeps the bytes consistent with the MIME
                ' type chosen above.
                bmp.Save(stream, bmp.RawFormat)
                byteArray = stream.ToArray
            End Using
        Finally
            ' The Finally disposes the bitmap even when encoding throws; in that case the
            ' exception propagates and nothing is written.
            bmp.Dispose()
        End Try

        Response.Buffer = True
        Response.ContentType = contentType
        Response.BinaryWrite(byteArray)


    End Sub

#Region "ENUMERACIONES"

    Private Enum enu_imagen
        blank = 0
        login = 1
        home = 2
        samm = 3
    End Enum

#End Region

End Class
