Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_ort_ort_gastos

    '''<summary>
    '''Control rblFiltroGastos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rblFiltroGastos As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control busOtro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents busOtro As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
End Class
End Namespace
