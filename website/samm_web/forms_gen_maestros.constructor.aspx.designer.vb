Option Strict On
Option Explicit On


Namespace samm_web
Partial Public Class forms_gen_maestros
    Inherits FormularioASPX

    Public Sub New()
    End Sub
    
End Class
End Namespace
