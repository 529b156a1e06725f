Namespace samm_componentes
Partial Public Class controles_rep_pop_origenDato

    '''<summary>
    '''lbl_origenDato control.
    '''</summary>
    Protected WithEvents lbl_origenDato As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_origenDato control.
    '''</summary>
    Protected WithEvents txt_origenDato As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_origen control.
    '''</summary>
    Protected WithEvents rfv_origen As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_origenCodigo control.
    '''</summary>
    Protected WithEvents lbl_origenCodigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_origenCodigo control.
    '''</summary>
    Protected WithEvents txt_origenCodigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_duracion control.
    '''</summary>
    Protected WithEvents lbl_duracion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_duracion control.
    '''</summary>
    Protected WithEvents txt_duracion As Global.System.Web.UI.WebControls.TextBox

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
