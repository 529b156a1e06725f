Partial Public Class forms_general_firma
    Inherits samm_web.FormularioASPX

End Class
