Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_seg_inc_estadosPerfil

    '''<summary>
    '''bti_perfiles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_perfiles As Global.controles.BotonImagen

    '''<summary>
    '''gri_tipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gri_tipoDocumento As Global.website.samm_controles.controles_grilla
End Class
End Namespace
