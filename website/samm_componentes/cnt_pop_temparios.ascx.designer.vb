Namespace samm_componentes
Partial Public Class controles_cnt_pop_temparios

    '''<summary>
    '''Control lbl_total.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Ubicación: modifique la declaración de campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_total As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control grd_tempario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Ubicación: modifique la declaración de campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_tempario As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Ubicación: modifique la declaración de campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Ubicación: modifique la declaración de campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
