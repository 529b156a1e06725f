Namespace samm_componentes
    Partial Public Class controles_home

        '''<summary>
        '''Control upn_home.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents upn_home As Global.System.Web.UI.UpdatePanel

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
        '''Control lnb_filtro.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lnb_filtro As Global.System.Web.UI.WebControls.LinkButton

        '''<summary>
        '''Control tbp.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents tbp As Global.website.samm_controles.controles_generales_tabs

        '''<summary>
        '''Control tr_gri.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents tr_gri As Global.System.Web.UI.HtmlControls.HtmlTableRow

        '''<summary>
        '''Control grd_link.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents grd_link As Global.System.Web.UI.WebControls.GridView

        '''<summary>
        '''Control can_canvas.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents can_canvas As Global.website.samm_componentes.controles_paginaInicio_inc_grafica

        '''<summary>
        '''Control tr_texto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents tr_texto As Global.System.Web.UI.HtmlControls.HtmlTableRow

        '''<summary>
        '''Control grd_texto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents grd_texto As Global.System.Web.UI.WebControls.GridView
    End Class
End Namespace
