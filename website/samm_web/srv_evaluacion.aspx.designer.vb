Option Strict On
Option Explicit On


Namespace samm_web
Partial Public Class srv_evaluacion

    '''<summary>
    '''infPrincipal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents infPrincipal As Global.website.samm_controles.controles_general_informacion

    '''<summary>
    '''evaluacionOT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents evaluacionOT As Global.website.samm_componentes.controles_doc_inc_evaluaciones

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
