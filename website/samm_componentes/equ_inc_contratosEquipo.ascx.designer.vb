Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_equ_inc_contratosEquipo
    
    '''<summary>
    '''Control lbl_contrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_contrato As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_fechaDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control fec_fecha_ini.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fecha_ini As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''Control lbl_fechaHasta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaHasta As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control fec_fecha_fin.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fecha_fin As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''Control lbl_tempario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tempario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_tempario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tempario As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
    
    '''<summary>
    '''Control btn_editar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_editar As Global.controles.BotonImagen
    
    '''<summary>
    '''Control grd_contratos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_contratos As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
