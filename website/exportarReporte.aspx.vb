' Redirects each request to the same path and query under a configured reports base address,
' adding the encrypted session ID; when that setting is blank, the page does nothing here.
Imports samcore
Imports System.Configuration

Public Class exportarReporte
    Inherits System.Web.UI.Page

    Private Sub exportarReporte_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim reps = System.Configuration.ConfigurationManager.AppSettings("urlSAMMReportes")

        If Not String.IsNullOrWhiteSpace(reps) Then
            Dim cript = FabricaCriptografia.f_obj_obtenerCriptografia()

            ' Trimming the trailing slash avoids a doubled one, since RawUrl starts with "/": base
            ' "r/" plus "/a?x=1" gives "r/a?x=1".
            Dim rep = String.Format("{0}{1}", reps.TrimEnd("/"c), Request.RawUrl)

            ' Uses "&" when a query string already exists, otherwise "?".
            rep += String.Format("{0}ssn={1}", IIf(rep.Contains("?"), "&", "?"), cript.f_str_encriptar(Session.SessionID, samm_web.web.f_str_licencia(True)))

            Response.Redirect(rep)
        End If
    End Sub

End Class
