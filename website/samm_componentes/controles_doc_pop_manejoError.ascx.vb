' Shows a fixed error message taken from the res_mensajes resource and writes any non-empty
' parameter to a log through FormularioASPX. Accepting raises OnAceptar with a "manejoError"
' command and then redirects to the current URL, so the page reloads.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_pop_manejoError
    Inherits Componente

    '''<summary>
    '''Control pnl_comentario.
    '''</summary>
    Protected WithEvents pnl_comentario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "mensajeError")
    End Sub

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' An empty parameter skips logging entirely.
        If p_str <> "" Then
            Dim f As New FormularioASPX()
            f.s_creaLog(p_str)
        End If

    End Sub


    Private Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        MyBase.OnAceptar(New CommandEventArgs("manejoError", ""))

        ' The redirect comes after OnAceptar, so its handlers run before Response.Redirect ends
        ' the current response.
        Response.Redirect(Request.RawUrl)
    End Sub

End Class
End Namespace
