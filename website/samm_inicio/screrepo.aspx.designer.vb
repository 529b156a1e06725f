Option Strict On
Option Explicit On


Namespace samm_inicio
Partial Public Class screrepo
End Class
End Namespace
