Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_dis_inc_cantidades

    '''<summary>
    '''Control lbl_equipo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_equipo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_catalogo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_catalogo As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control bti_eliminar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_eliminar As Global.controles.BotonImagen

    '''<summary>
    '''Control grd_catalogo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_catalogo As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
End Class
End Namespace
