Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_equ_inc_familiasFalla

    '''<summary>
    '''Control btn_importar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_importar As Global.controles.BotonImagen

    '''<summary>
    '''Control trv_familia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents trv_familia As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''Control btn_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_aceptar As Global.controles.BotonImagen
End Class
End Namespace
