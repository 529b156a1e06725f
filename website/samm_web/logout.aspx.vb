' Ends the user's session by closing the database session named in the forms ticket, clearing
' cookies and session state, and signing out. It then returns to login.aspx, passing any url query
' value on as ReturnURl.
Imports System.Web
Imports System.Web.Security

Namespace samm_web
Public Class logout
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Request.Cookies.Clear()
        Response.Cookies.Clear()

        If TypeOf HttpContext.Current.User.Identity Is FormsIdentity Then
            Dim id As FormsIdentity = CType(HttpContext.Current.User.Identity, FormsIdentity)
            Dim ticket As FormsAuthenticationTicket = id.Ticket
            ' CInt expects UserData to hold the number of the database session.
            web.s_cerrarSesionBD(CInt(ticket.UserData))
        End If

        Session.Clear()
        Session.Abandon()
        FormsAuthentication.SignOut()

        If (Request.QueryString("url") = "") Then
            Response.Redirect("login.aspx", True)
        Else
            Response.Redirect("login.aspx" & "?ReturnURl=" & HttpUtility.UrlEncode(Request.QueryString("url")), True)
        End If
    End Sub

End Class
End Namespace
