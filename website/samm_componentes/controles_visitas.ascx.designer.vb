Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_visitas

    '''<summary>
    '''Control tbl_filtro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_filtro As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control lbl_contratos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_contratos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tipocontrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tipocontrato As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_clientes.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_clientes As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_desde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_desde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_buscarDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_buscarDesde As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_vista.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_vista As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control drp_vistas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_vistas As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control lbl_hasta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_hasta As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_buscarHasta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_buscarHasta As Global.website.samm_controles.controles_general_fechaAvanzada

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
