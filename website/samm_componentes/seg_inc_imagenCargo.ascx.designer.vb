Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_seg_inc_imagenCargo

    '''<summary>
    '''dtl_imagenes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dtl_imagenes As Global.System.Web.UI.WebControls.DataList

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
