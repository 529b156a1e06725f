Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_rep_inc_categorias

    '''<summary>
    '''Control lbl_ruta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_ruta As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control trv_categorias.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents trv_categorias As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''Control btn_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
