Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cat_inc_atributosListas

    '''<summary>
    '''lbl_pruebaCheckList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_pruebaCheckList As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_seccionAtributo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_seccionAtributo As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_pruebaCheckList_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_pruebaCheckList_codigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_atributo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_atributo As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''imb_eliminarAtributo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_eliminarAtributo As Global.controles.BotonImagen

    '''<summary>
    '''gri_atributos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gri_atributos As Global.System.Web.UI.WebControls.GridView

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
