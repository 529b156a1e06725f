Option Strict On
Option Explicit On


Namespace samm_controles
Partial Public Class controles_general_adjuntos

    '''<summary>
    '''Control img_conAdjuntos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_conAdjuntos As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control img_sinAdjuntos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_sinAdjuntos As Global.System.Web.UI.WebControls.Image
End Class
End Namespace
