Namespace samm_componentes
Partial Public Class controles_doc_inc_tareas

    '''<summary>
    '''bti_nuevo control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_nuevo As Global.controles.BotonImagen

    '''<summary>
    '''bti_editar control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_editar As Global.controles.BotonImagen

    '''<summary>
    '''bti_eliminar control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_eliminar As Global.controles.BotonImagen

    '''<summary>
    '''bti_importar control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_importar As Global.controles.BotonImagen

    '''<summary>
    '''bti_actualizar control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen

    '''<summary>
    '''lbl_avance control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_avance As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''gri_tareas control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents gri_tareas As Global.website.samm_controles.controles_grilla

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
