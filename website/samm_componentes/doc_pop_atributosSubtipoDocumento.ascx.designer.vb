Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_atributosSubtipoDocumento

    Protected WithEvents grv_atributos As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
