Option Strict On
Option Explicit On

Partial Public Class forms_ort_rep_indicador
End Class
