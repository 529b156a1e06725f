Namespace samm_componentes
Partial Public Class controles_paginaInicio_recordatorios

    '''<summary>
    '''Control img_home.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_home As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control tbl_filtro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_filtro As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control grd_buscar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_buscar As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control bti_filtro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_filtro As Global.controles.BotonImagen

    '''<summary>
    '''Control tbp.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbp As Global.website.samm_controles.controles_generales_tabs

    '''<summary>
    '''Control grd_link.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_link As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
