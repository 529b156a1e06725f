Option Strict On
Option Explicit On


Namespace samm_web
Partial Class frm_gui_recursos
End Class
End Namespace
