' User control that shows a label's text and keeps an integer id in ViewState so it survives
' postbacks; its Load handler does nothing.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_controles
Public Class infItems
    Inherits System.Web.UI.UserControl

#Region "Propiedades"
    Public Property a_str_textoHtml() As String
        Get
            Return lbl_texto.Text
        End Get
        Set(ByVal value As String)
            lbl_texto.Text = value
        End Set
    End Property
    Public Property a_int_id() As Integer
        Get
            ' Returns 0 before any id is set, because CInt turns the missing ViewState entry
            ' (Nothing) into 0.
            Return CInt(ViewState("a_int_id"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id") = value
        End Set
    End Property
#End Region

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
End Namespace
