Namespace samm_controles
Partial Public Class controles_rep_arbol

    '''<summary>
    '''Control div_arbol.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents div_arbol As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control trv_reportes.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents trv_reportes As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''Control btn_exportar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_exportar As Global.System.Web.UI.WebControls.LinkButton
End Class
End Namespace
