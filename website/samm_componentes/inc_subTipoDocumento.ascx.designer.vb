Namespace samm_componentes
Partial Public Class controles_doc_inc_subTipoDocumento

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
    '''bti_estados control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_estados As Global.controles.BotonImagen

    '''<summary>
    '''bti_listaAtributos control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_listaAtributos As Global.controles.BotonImagen

    '''<summary>
    '''bti_actualizar control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen

    '''<summary>
    '''bti_mostrarSub control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_mostrarSub As Global.controles.BotonImagen

    '''<summary>
    '''bti_prioridad control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_prioridad As Global.controles.BotonImagen

    '''<summary>
    '''gri_subTipo control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificación: mueva la declaración del campo de la ubicación del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents gri_subTipo As Global.website.samm_controles.controles_grilla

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
