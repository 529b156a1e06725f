Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_alq_pop_consultaDisponibles

    Protected WithEvents grv_disponibles As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
