Namespace samm_web
Partial Public Class mas_materialize
    Inherits MasterPage

End Class
End Namespace
