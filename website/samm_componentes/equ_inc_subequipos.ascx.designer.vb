Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_equ_inc_subequipos

    '''<summary>
    '''Control btiEditar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btiEditar As Global.controles.BotonImagen

    '''<summary>
    '''Control bti_montar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_montar As Global.controles.BotonImagen

    '''<summary>
    '''Control btiDesmontar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btiDesmontar As Global.controles.BotonImagen

    '''<summary>
    '''Control btiActualizar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btiActualizar As Global.controles.BotonImagen

    '''<summary>
    '''Control grdEquipos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grdEquipos As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
