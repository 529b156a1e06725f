Namespace samm_controles
Partial Public Class controles_general_informacionMovil
    
    '''<summary>
    '''Control tblH.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tblH As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''Control imgH.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imgH As Global.System.Web.UI.WebControls.Image
    
    '''<summary>
    '''Control lblH.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lblH As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_informacionH.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_informacionH As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control button_imagenH.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents button_imagenH As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''Control tblV.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tblV As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''Control imgV.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imgV As Global.System.Web.UI.WebControls.Image
    
    '''<summary>
    '''Control lblV.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lblV As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_informacionV.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_informacionV As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control button_imagen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents button_imagen As Global.System.Web.UI.WebControls.ImageButton
End Class
End Namespace
