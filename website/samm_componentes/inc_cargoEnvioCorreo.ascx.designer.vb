Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_seg_inc_cargoEnvioCorreo

    '''<summary>
    '''cbl_correo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_correo As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''btn_aceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_aceptar As Global.controles.BotonImagen
End Class
End Namespace
