Namespace samm_componentes
Partial Public Class controles_doc_inc_condiciones

    '''<summary>
    '''Control grd_condiciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_condiciones As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control btiGuarda.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btiGuarda As Global.controles.BotonImagen
End Class
End Namespace
