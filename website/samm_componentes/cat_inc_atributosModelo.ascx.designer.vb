Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cat_inc_atributosModelo

    '''<summary>
    '''bti_configurarAtributos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_configurarAtributos As Global.controles.BotonImagen

    '''<summary>
    '''bti_valoresDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_valoresDefecto As Global.controles.BotonImagen

    '''<summary>
    '''trv_atributos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv_atributos As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''bti_aceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
End Class
End Namespace
