Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cat_inc_inventario

    '''<summary>
    '''inv control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inv As Global.website.samm_controles.controles_cat_inventario
End Class
End Namespace
