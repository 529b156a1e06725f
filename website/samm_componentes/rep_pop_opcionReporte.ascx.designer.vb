Namespace samm_componentes
Partial Public Class controles_rep_pop_opcionReporte

    '''<summary>
    '''lbl_opcionReporte control.
    '''</summary>
    Protected WithEvents lbl_opcionReporte As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_opcionReporte control.
    '''</summary>
    Protected WithEvents txt_opcionReporte As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_reporte control.
    '''</summary>
    Protected WithEvents rfv_reporte As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_opcionCodigo control.
    '''</summary>
    Protected WithEvents lbl_opcionCodigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_opcionCodigo control.
    '''</summary>
    Protected WithEvents txt_opcionCodigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_codigo control.
    '''</summary>
    Protected WithEvents rfv_codigo As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_defecto control.
    '''</summary>
    Protected WithEvents lbl_defecto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_defecto control.
    '''</summary>
    Protected WithEvents rbl_defecto As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''rfv_defecto control.
    '''</summary>
    Protected WithEvents rfv_defecto As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bti_guardar control.
    '''</summary>
    Protected WithEvents bti_guardar As Global.controles.BotonImagen
End Class
End Namespace
