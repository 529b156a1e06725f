Option Strict On
Option Explicit On


Namespace fenvovel_componentes
Partial Public Class controles_ter_pop_crearCodigoAcceso

    '''<summary>
    '''tr_contr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_contr As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_contraseña control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_contraseña As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_contraseña control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_contraseña As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvContrasena control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvContrasena As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''tr1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_confirmarContraseña control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_confirmarContraseña As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_confirmarContraseña control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_confirmarContraseña As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvContrasenaConfirmar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvContrasenaConfirmar As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''tr_bot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_bot As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''imb_guardarCodigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_guardarCodigo As Global.controles.BotonImagen

    '''<summary>
    '''vls_login control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vls_login As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''lblMensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
