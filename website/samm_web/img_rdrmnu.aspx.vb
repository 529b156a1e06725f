Imports samcore.Utilidades

Namespace samm_web
' Esta pagina tiene como objetivo redirigir de la imagen del menu a la pagina final
Partial Class servicios_img_rdrmnu
    Inherits FormularioASPX

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Redirige a la ruta
        If (Request.QueryString("rdr") <> "") Then
            Dim m_str_ruta As String

            m_str_ruta = Request.QueryString("rdr").Replace("[USUARIOACTUAL]", CStr(f_int_usuarioActual))
            If f_bool_esRutaLocal(m_str_ruta) Then
                s_guardaPreferencia("samm_menuReciente;::;" & Request.QueryString("func") & ";::;#" & Request.QueryString("col") & ";::;../.." & m_str_ruta, f_int_usuarioActual.ToString)
                Response.Redirect("../.." & m_str_ruta)
            Else
                Response.Redirect("~/")
            End If
        Else
            Response.Redirect("~/")
        End If
    End Sub

    ' Indica si la ruta es un camino dentro del sitio (empieza por "/" y no nombra otro servidor)
    Private Function f_bool_esRutaLocal(ByVal ruta As String) As Boolean
        Dim m_str_camino As String = ruta.Split("?"c, "#"c)(0)
        For Each m_chr_caracter As Char In ruta
            If Char.IsControl(m_chr_caracter) Then
                Return False
            End If
        Next
        Return m_str_camino.StartsWith("/") AndAlso Not m_str_camino.Contains("//") AndAlso Not m_str_camino.Contains("\")
    End Function

End Class
End Namespace
