Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_seg_pop_eliminarPreferencia
'''<summary>
'''Control divModal.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents divModal As Global.System.Web.UI.HtmlControls.HtmlGenericControl

'''<summary>
'''Control pnl_control.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents pnl_control As Global.System.Web.UI.WebControls.Panel

'''<summary>
'''Control lbl_empresa.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents lbl_empresa As Global.System.Web.UI.WebControls.Label

'''<summary>
'''Control bti_aceptar.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents bti_aceptar As Global.controles.BotonImagen

'''<summary>
'''Control lbl_mensaje.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

'''<summary>
'''Control hdd_tbl_posX.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents hdd_tbl_posX As Global.System.Web.UI.WebControls.HiddenField

'''<summary>
'''Control hdd_tbl_posY.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents hdd_tbl_posY As Global.System.Web.UI.WebControls.HiddenField

'''<summary>
'''Control hdd_tbl_visible.
'''</summary>
'''<remarks>
'''Campo generado automáticamente.
'''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
'''</remarks>
Protected WithEvents hdd_tbl_visible As Global.System.Web.UI.WebControls.HiddenField
End Class
End Namespace
