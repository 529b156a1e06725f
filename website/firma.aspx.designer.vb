Option Strict On
Option Explicit On


Partial Public Class forms_general_firma
    
    '''<summary>
    '''Firma1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Firma1 As Global.website.samm_componentes.controles_general_Firma
End Class
