Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cat_inc_terceros

    '''<summary>
    '''Control lbl_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control grd_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_tercero As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
