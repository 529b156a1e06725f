Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_rep_inc_campoReporte

    '''<summary>
    '''Control bti_nuevo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_nuevo As Global.controles.BotonImagen

    '''<summary>
    '''Control bti_actualizar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen

    '''<summary>
    '''Control bti_editar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_editar As Global.controles.BotonImagen

    '''<summary>
    '''Control bti_eliminar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_eliminar As Global.controles.BotonImagen

    '''<summary>
    '''Control gri_campos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo del control en el archivo Designer para trasladarlo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents gri_campos As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
