Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_editarVariables

    '''<summary>
    '''Control lbl_fecha_filtroDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fecha_filtroDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control ff_fechaFiltroDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ff_fechaFiltroDesde As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_fecha_filtroHasta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fecha_filtroHasta As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control ff_fechaFiltroHasta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ff_fechaFiltroHasta As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control imbGuardarFiltro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardarFiltro As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Control lbl_titulo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_titulo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control grd_variable.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_variable As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
