Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_genealogiaItemDocumento

    '''<summary>
    '''Control lbl_genealogiaAsc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_genealogiaAsc As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control span_asc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents span_asc As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control grd_itemDocumento_asc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_itemDocumento_asc As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control lbl_genealogiaDesc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_genealogiaDesc As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control span_desc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents span_desc As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control grd_itemDocumento_desc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_itemDocumento_desc As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control pop.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pop As Global.website.samm_controles.controles_general_popup
End Class
End Namespace
