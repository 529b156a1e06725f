Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_gen_inc_zona

    '''<summary>
    '''Control trv.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents trv As Global.System.Web.UI.WebControls.TreeView
End Class
End Namespace
