Namespace samm_web
Partial Public Class forms_gen_maestros
    Inherits FormularioASPX

End Class
End Namespace
