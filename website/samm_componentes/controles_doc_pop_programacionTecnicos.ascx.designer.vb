Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_programacionTecnicos


    '''<summary>
    '''lbl_idUsuarioAsignado control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_idUsuarioAsignado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tipoProgramacion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''grd_tecnicos control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_tecnicos As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
