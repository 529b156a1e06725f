Imports samm_logica
Imports System.Web
Imports System.Web.SessionState
Public Class Global_asax
    Inherits System.Web.HttpApplication

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Código que se ejecuta en el inicio de la aplicación

    End Sub

End Class
