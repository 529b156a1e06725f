' Constructor half of a partial user control: two private fields and a constructor that only calls
' the base.
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

    Dim m_bol_buscar As Boolean = False
    Dim a_str_argumento As String = ""

    Public Sub New()
        ' In VB, the two field initializers run right after this base call.
        MyBase.New()
    End Sub

End Class
End Namespace
