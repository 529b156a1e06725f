Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_equ_inc_documentosAlquiler

    '''<summary>
    '''Control grd_documentos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_documentos As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
