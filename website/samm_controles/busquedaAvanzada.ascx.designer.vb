Namespace samm_controles
Partial Public MustInherit Class busquedaAvanzada
End Class
End Namespace
