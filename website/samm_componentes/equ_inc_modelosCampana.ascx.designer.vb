Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class forms_equ_inc_modelosCampana

    '''<summary>
    '''inc_modelosTempario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inc_modelosTempario As Global.website.samm_componentes.controles_cat_inc_modelosTempario
End Class
End Namespace
