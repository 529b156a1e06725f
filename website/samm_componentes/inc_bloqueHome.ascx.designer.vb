Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_seguridad_inc_bloqueHome

    '''<summary>
    '''cbl_bloquesHome control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_bloquesHome As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''btn_acepta control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_acepta As Global.controles.BotonImagen
End Class
End Namespace
