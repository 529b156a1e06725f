Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_ort_inc_seleccionarOT

    '''<summary>
    '''Control lbl_tituloOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloOT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control hpl_numOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hpl_numOT As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control lbl_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_ot As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_ot As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control imb_busquedaOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imb_busquedaOT As Global.controles.BotonImagen

    '''<summary>
    '''Control bti_buscarOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_buscarOT As Global.controles.BotonImagen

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
