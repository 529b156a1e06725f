Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_seg_inc_usuariosBodega

    '''<summary>
    '''grd_bodegas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_bodegas As Global.System.Web.UI.WebControls.GridView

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
