' Constructor for this control part, starting a_str_argumento as an empty string.
Namespace samm_componentes
Partial Class controles_seg_doc_documento_ordenCompra
    Inherits samm_web.formularioASCX

    Public Sub New()
        a_str_argumento = ""
    End Sub
End Class
End Namespace
