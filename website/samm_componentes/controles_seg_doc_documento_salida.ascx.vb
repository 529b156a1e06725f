' Declares part of a user control class deriving from formularioASCX and adds one Boolean field to
' it.
Imports sistema
Imports System.Web.UI
Imports seguridad

Imports System.Web.UI.WebControls
Imports VB = Microsoft.VisualBasic

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_salida
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Like any Visual Basic Boolean field, it starts as False until it is assigned.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

End Class
End Namespace
