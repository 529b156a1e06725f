' Supplies the partial control class's constructor, which sets a_str_argumento to an empty string.
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_requisicion
    Inherits website.samm_web.formularioASCX

    Public Sub New()
        a_str_argumento = ""
    End Sub

End Class
End Namespace
