Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_gen_pop_logoEmpresa

    '''<summary>
    '''Control lbl_logo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_logo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control flu_logo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents flu_logo As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''Control lbl_logoReporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_logoReporte As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control flu_logoReporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents flu_logoReporte As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lbl_cache.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cache As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
